// Stand-in for the Scripting runtime's COM interop (Interop.Scripting: FileSystemObject, File,
// TextStream), with the members 003_IIFImporter calls. CreateObject("Scripting.FileSystemObject")
// finds FileSystemObject by its ProgId.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Scripting
{
    public enum IOMode
    {
        ForReading = 1
    }

    public enum Tristate
    {
        TristateFalse = 0
    }

    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        public File GetFile(string FilePath)
        {
            if (!System.IO.File.Exists(FilePath))
                throw new FileNotFoundException("File not found", FilePath);
            return new File(FilePath);
        }

        /// <summary>
        /// The drive part of a path: "C:" for "C:\Windows", "\\server\share" for a UNC path, and ""
        /// for a path with no drive.
        /// </summary>
        public string GetDriveName(string Path)
        {
            if (Path == null) return "";
            if (Path.Length >= 2 && Path[1] == ':' && char.IsLetter(Path[0]))
                return Path.Substring(0, 2);
            if (Path.StartsWith(@"\\") || Path.StartsWith("//"))
            {
                char sep = Path[0];
                int server = Path.IndexOf(sep, 2);
                if (server < 0) return "";
                int share = Path.IndexOf(sep, server + 1);
                return share < 0 ? Path : Path.Substring(0, share);
            }
            return "";
        }

        /// <summary>A new text file open for writing, in Unicode or else in the system's code page with no byte-order
        /// mark, as an ANSI file has none (Mono's default encoding, UTF-8, would write one).</summary>
        public TextStream CreateTextFile(string FileName, bool Overwrite, bool Unicode)
        {
            FileStream stream = new FileStream(FileName, Overwrite ? FileMode.Create : FileMode.CreateNew, FileAccess.Write);
            return new TextStream(new StreamWriter(stream, Unicode ? Encoding.Unicode : new UTF8Encoding(false)));
        }
    }

    public class File
    {
        private readonly string path;

        internal File(string path)
        {
            this.path = path;
        }

        /// <summary>The file's attribute bits, as Windows numbers them (read-only 1, hidden 2, system 4, archive 32).</summary>
        public int Attributes
        {
            get { return (int)System.IO.File.GetAttributes(path) & ~(int)FileAttributes.Normal; }
        }

        public DateTime DateCreated
        {
            get { return System.IO.File.GetCreationTime(path); }
        }

        public DateTime DateLastModified
        {
            get { return System.IO.File.GetLastWriteTime(path); }
        }

        /// <summary>Opens the file for reading, in the system's ANSI code page.</summary>
        public TextStream OpenAsTextStream(IOMode IOMode = IOMode.ForReading, Tristate Format = Tristate.TristateFalse)
        {
            return new TextStream(new StreamReader(path, Encoding.Default, false));
        }
    }

    public class TextStream
    {
        private readonly StreamReader reader;
        private readonly StreamWriter writer;

        internal TextStream(StreamReader reader)
        {
            this.reader = reader;
        }

        internal TextStream(StreamWriter writer)
        {
            this.writer = writer;
        }

        public string ReadAll()
        {
            return reader.ReadToEnd();
        }

        public void Write(string Text)
        {
            writer.Write(Text);
        }

        public void Close()
        {
            if (reader != null) reader.Close();
            if (writer != null) writer.Close();
        }
    }
}
