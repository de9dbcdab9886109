' Job J8: the Outlook import dialog lists the contacts of the Outlook stand-in's contacts file.
Imports System.IO

Public Class OutlookImportTests

    <Fact>
    Public Sub PopulateDataListsEachContactOfTheContactsFile()
        Dim strFile As String = Path.GetTempFileName()
        File.WriteAllText(strFile, "FirstName,LastName,Email1Address" & vbLf & "Ada,Lovelace,ada@example.org" & vbLf & "Alan,Turing,alan@example.org" & vbLf & "Grace,Hopper,grace@example.org" & vbLf)
        Environment.SetEnvironmentVariable("OUTLOOK_CONTACTS_FILE", strFile)
        Try
            Using frmImport As New BeldeBex.frmVelvidexUserOutlookImport()
                frmImport.PopulateData()
                Dim lvw As ListView = frmImport.lvwContactsSelect
                Assert.Equal(3, lvw.Items.Count)
                Assert.Equal({"Lovelace", "Ada", "ada@example.org"}, {lvw.Items(0).SubItems(1).Text, lvw.Items(0).SubItems(2).Text, lvw.Items(0).SubItems(4).Text})
                Assert.Equal({"Hopper", "Grace", "grace@example.org"}, {lvw.Items(2).SubItems(1).Text, lvw.Items(2).SubItems(2).Text, lvw.Items(2).SubItems(4).Text})
            End Using
        Finally
            Environment.SetEnvironmentVariable("OUTLOOK_CONTACTS_FILE", Nothing)
            File.Delete(strFile)
        End Try
    End Sub

End Class
