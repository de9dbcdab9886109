// Stand-in for the main "Lornero WelleRio" application, which is not in this repository.
// 002_WelleRioLogin starts it as "Lornero WelleRio.exe" with the arguments /user=<id> and /pwd=<password>;
// this program only shows the /user= and /pwd= it was started with.
using System;
using System.Windows.Forms;

static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        string text = "Lornero WelleRio stand-in started with: " + string.Join(" ", args);
        Console.WriteLine(text);
        MessageBox.Show(text, "Lornero WelleRio (stand-in)");
    }
}
