// Stand-in for Microsoft.VisualBasic.Compatibility.VB6.FileListBox and DirListBox (VB6's file and
// folder list controls), with the members 003_IIFImporter uses: Path, Pattern, FileName, Refresh.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>
    /// A list of the names of the files in Path that match Pattern. Pattern may hold several
    /// patterns split by ";"; they match without regard to case, as on Windows. Hidden and system
    /// files are left out, and the names are sorted.
    /// </summary>
    public class FileListBox : ListBox
    {
        private string path = Directory.GetCurrentDirectory();
        private string pattern = "*.*";

        public FileListBox()
        {
            Sorted = true;
        }

        /// <summary>
        /// The folder listed, without a closing separator. Setting a missing folder throws; setting
        /// the folder already listed keeps the list and its selection (VB writes a property passed
        /// ByRef back, e.g. SlashAdd(filIIF.Path)).
        /// </summary>
        public string Path
        {
            get { return path; }
            set
            {
                string p = TrimSeparator(value);
                if (!Directory.Exists(p))
                    throw new DirectoryNotFoundException("Path not found: " + value);
                if (p == path) return;
                path = p;
                ReadFiles();
            }
        }

        public string Pattern
        {
            get { return pattern; }
            set
            {
                pattern = string.IsNullOrEmpty(value) ? "*.*" : value;
                ReadFiles();
            }
        }

        /// <summary>
        /// The selected file's name. Setting a name with a folder moves Path to that folder; the
        /// name part then becomes Pattern, so the list shows the files that match it.
        /// </summary>
        public string FileName
        {
            get { return SelectedIndex < 0 ? "" : Items[SelectedIndex].ToString(); }
            set
            {
                int cut = Math.Max(value.LastIndexOf('\\'), value.LastIndexOf('/'));
                if (cut >= 0)
                    Path = cut == 0 ? value.Substring(0, 1) : value.Substring(0, cut);
                Pattern = value.Substring(cut + 1);
            }
        }

        /// <summary>Reads the folder again, then repaints.</summary>
        public override void Refresh()
        {
            ReadFiles();
            base.Refresh();
        }

        private void ReadFiles()
        {
            var tests = new List<Regex>();
            foreach (string one in pattern.Split(';'))
            {
                string p = one.Trim();
                if (p == "") continue;
                // "*.*" matches every name, also one without a dot, as on Windows.
                if (p == "*.*") p = "*";
                tests.Add(new Regex("^" + Regex.Escape(p).Replace(@"\*", ".*").Replace(@"\?", ".") + "$", RegexOptions.IgnoreCase));
            }
            BeginUpdate();
            Items.Clear();
            if (Directory.Exists(path))
            {
                foreach (string full in Directory.GetFiles(path))
                {
                    if ((File.GetAttributes(full) & (FileAttributes.Hidden | FileAttributes.System)) != 0) continue;
                    string name = System.IO.Path.GetFileName(full);
                    if (tests.Exists(t => t.IsMatch(name)))
                        Items.Add(name);
                }
            }
            EndUpdate();
        }

        internal static string TrimSeparator(string p)
        {
            p = p ?? "";
            while (p.Length > 1 && (p.EndsWith("\\") || p.EndsWith("/")) && !p.EndsWith(":\\"))
                p = p.Substring(0, p.Length - 1);
            return p;
        }
    }

    /// <summary>A list of the folders inside Path.</summary>
    public class DirListBox : ListBox
    {
        private string path = Directory.GetCurrentDirectory();

        /// <summary>The folder whose subfolders are listed. Setting a missing folder throws.</summary>
        public string Path
        {
            get { return path; }
            set
            {
                string p = FileListBox.TrimSeparator(value);
                if (!Directory.Exists(p))
                    throw new DirectoryNotFoundException("Path not found: " + value);
                path = p;
                BeginUpdate();
                Items.Clear();
                foreach (string dir in Directory.GetDirectories(p))
                    Items.Add(dir);
                EndUpdate();
            }
        }
    }
}
