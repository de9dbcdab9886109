// A stand-in for Microsoft Outlook, used to run and test this suite's Outlook contact import; it is
// not Outlook. This file reads the contacts that the stand-in's Contacts folder holds.
//
// The environment variable OUTLOOK_CONTACTS_FILE names the contacts file (a path, relative paths
// from the current directory). Unset or empty: the Contacts folder is empty. Set to a file that
// cannot be read: GetNamespace("MAPI") throws.
//
// The file is CSV (UTF-8, or any encoding with a byte-order mark): a header row naming ContactItem
// properties, then one contact per row. Known columns: FirstName, LastName, Title, CompanyName,
// Department, JobTitle, Email1Address, BusinessTelephoneNumber, BusinessFaxNumber,
// BusinessAddress, MobileTelephoneNumber. Columns may come in any order and any may be left out
// (left out or empty gives ""); an unknown column name is an error, an empty one is ignored.
// Fields are separated by commas; a field holding a comma, quote or line break is quoted with
// "...", a quote inside doubled (""). Blank lines are skipped and spaces around fields trimmed.
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Text;

    internal static class ContactsFile
    {
        internal const string Variable = "OUTLOOK_CONTACTS_FILE";

        internal static readonly string[] Columns =
        {
            "FirstName", "LastName", "Title", "CompanyName", "Department", "JobTitle", "Email1Address",
            "BusinessTelephoneNumber", "BusinessFaxNumber", "BusinessAddress", "MobileTelephoneNumber"
        };

        internal static IList<object> Load()
        {
            List<object> contacts = new List<object>();
            string path = Environment.GetEnvironmentVariable(Variable);
            if (string.IsNullOrEmpty(path))
            {
                return contacts;
            }
            List<List<string>> rows = Parse(File.ReadAllText(path, Encoding.UTF8));
            if (rows.Count == 0)
            {
                return contacts;
            }
            string[] header = new string[rows[0].Count];
            for (int i = 0; i < header.Length; i++)
            {
                header[i] = Array.Find(Columns, c => string.Equals(c, rows[0][i], StringComparison.OrdinalIgnoreCase));
                if (header[i] == null && rows[0][i].Length > 0)
                {
                    throw new InvalidDataException(string.Format("{0}: unknown column \"{1}\"; known columns are {2}.", path, rows[0][i], string.Join(",", Columns)));
                }
            }
            for (int r = 1; r < rows.Count; r++)
            {
                Dictionary<string, string> values = new Dictionary<string, string>();
                for (int i = 0; i < header.Length && i < rows[r].Count; i++)
                {
                    if (header[i] != null)
                    {
                        values[header[i]] = rows[r][i];
                    }
                }
                contacts.Add(new StandInContactItem(values));
            }
            return contacts;
        }

        private static List<List<string>> Parse(string text)
        {
            List<List<string>> rows = new List<List<string>>();
            List<string> row = new List<string>();
            StringBuilder field = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i <= text.Length; i++)
            {
                char c = i < text.Length ? text[i] : '\n';
                if (quoted)
                {
                    if (c != '"' || i == text.Length)
                    {
                        field.Append(c);
                    }
                    else if (i + 1 < text.Length && text[i + 1] == '"')
                    {
                        field.Append('"');
                        i++;
                    }
                    else
                    {
                        quoted = false;
                    }
                }
                else if (c == '"')
                {
                    quoted = true;
                }
                else if (c == ',' || c == '\n' || c == '\r')
                {
                    row.Add(field.ToString().Trim());
                    field.Clear();
                    if (c != ',')
                    {
                        if (c == '\r' && i + 1 < text.Length && text[i + 1] == '\n')
                        {
                            i++;
                        }
                        if (row.Count > 1 || row[0].Length > 0)
                        {
                            rows.Add(row);
                        }
                        row = new List<string>();
                    }
                }
                else
                {
                    field.Append(c);
                }
            }
            if (quoted)
            {
                throw new InvalidDataException("A quoted field is not closed.");
            }
            return rows;
        }
    }

    internal sealed class StandInContactItem : ContactItem
    {
        private readonly Dictionary<string, string> values;

        internal StandInContactItem(Dictionary<string, string> values) { this.values = values; }

        private string Get(string name)
        {
            string value;
            return values.TryGetValue(name, out value) ? value : "";
        }

        public string FirstName { get { return Get("FirstName"); } }
        public string LastName { get { return Get("LastName"); } }
        public string Title { get { return Get("Title"); } }
        public string CompanyName { get { return Get("CompanyName"); } }
        public string Department { get { return Get("Department"); } }
        public string JobTitle { get { return Get("JobTitle"); } }
        public string Email1Address { get { return Get("Email1Address"); } }
        public string BusinessTelephoneNumber { get { return Get("BusinessTelephoneNumber"); } }
        public string BusinessFaxNumber { get { return Get("BusinessFaxNumber"); } }
        public string BusinessAddress { get { return Get("BusinessAddress"); } }
        public string MobileTelephoneNumber { get { return Get("MobileTelephoneNumber"); } }
    }
}
