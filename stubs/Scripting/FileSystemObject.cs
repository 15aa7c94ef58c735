// Stands in for the Windows Scripting runtime (Scripting.Interop: FileSystemObject, TextStream,
// File, Folder and their enums), done over System.IO. Text files are written with CRLF line ends,
// in the system code page or, when Unicode is asked for, in UTF-16.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Scripting.Interop
{
    public enum SpecialFolderConst { WindowsFolder = 0, SystemFolder = 1, TemporaryFolder = 2 }

    public enum IOMode { ForReading = 1, ForWriting = 2, ForAppending = 8 }

    public enum Tristate { TristateTrue = -1, TristateFalse = 0, TristateUseDefault = -2, TristateMixed = -2 }

    [Flags]
    public enum FileAttribute
    {
        Normal = 0, ReadOnly = 1, Hidden = 2, System = 4, Volume = 8, Directory = 16, Archive = 32,
        Alias = 1024, Compressed = 2048
    }

    [ComImport, Guid("672CC397-C89A-47F1-A3F5-92B919BBA8D3"), CoClass(typeof(FileSystemObjectClass))]
    public interface FileSystemObject
    {
        bool FileExists(string FileSpec);
        bool FolderExists(string FolderSpec);
        File GetFile(string FilePath);
        Folder GetSpecialFolder(SpecialFolderConst SpecialFolder);
        TextStream OpenTextFile(string FileName, IOMode IOMode = IOMode.ForReading, bool Create = false, Tristate Format = Tristate.TristateFalse);
        TextStream CreateTextFile(string FileName, bool Overwrite = true, bool Unicode = false);
        void DeleteFile(string FileSpec, bool Force = false);
        void CopyFile(string Source, string Destination, bool OverWriteFiles = true);
        Folder CreateFolder(string Path);
    }

    [ComImport, Guid("113FA02E-0C91-4606-8354-6F2458086E10")]
    public interface TextStream
    {
        bool AtEndOfStream { get; }
        string ReadLine();
        void WriteLine(string Text = "");
        void Close();
    }

    [ComImport, Guid("D3044C95-9A31-440D-BBF0-CA7F4DE9EE8B")]
    public interface File
    {
        string Name { get; }
        FileAttribute Attributes { get; }
        DateTime DateLastModified { get; }
    }

    [ComImport, Guid("898A20FF-17B3-41B7-B3C4-67D2F7FD4D5E")]
    public interface Folder
    {
        string Path { get; }
    }

    [ProgId("Scripting.FileSystemObject"), ClassInterface(ClassInterfaceType.None)]
    public class FileSystemObjectClass : FileSystemObject
    {
        /// <summary>The system code page, without a byte order mark where that is UTF-8.</summary>
        private static readonly Encoding Ansi = Encoding.Default is UTF8Encoding ? new UTF8Encoding(false) : Encoding.Default;

        public virtual bool FileExists(string FileSpec) { return System.IO.File.Exists(FileSpec); }

        public virtual bool FolderExists(string FolderSpec) { return Directory.Exists(FolderSpec); }

        public virtual File GetFile(string FilePath)
        {
            if (!System.IO.File.Exists(FilePath)) throw new FileNotFoundException("File not found", FilePath);
            return new FileItem(FilePath);
        }

        public virtual Folder GetSpecialFolder(SpecialFolderConst SpecialFolder)
        {
            string path;
            if (SpecialFolder == SpecialFolderConst.TemporaryFolder)
                path = System.IO.Path.GetTempPath();
            else if (SpecialFolder == SpecialFolderConst.SystemFolder)
                path = Environment.SystemDirectory;
            else
                path = Environment.GetEnvironmentVariable("windir") ?? Environment.GetFolderPath(Environment.SpecialFolder.Windows);
            return new FolderItem(path.Length > 1 ? path.TrimEnd('/', '\\') : path);
        }

        public virtual TextStream OpenTextFile(string FileName, IOMode IOMode = IOMode.ForReading, bool Create = false, Tristate Format = Tristate.TristateFalse)
        {
            Encoding encoding = Format == Tristate.TristateTrue ? Encoding.Unicode : Ansi;
            if (IOMode == IOMode.ForReading)
                return new TextStreamItem(new StreamReader(FileName, encoding, true));
            if (!Create && !System.IO.File.Exists(FileName)) throw new FileNotFoundException("File not found", FileName);
            return new TextStreamItem(new StreamWriter(FileName, IOMode == IOMode.ForAppending, encoding));
        }

        public virtual TextStream CreateTextFile(string FileName, bool Overwrite = true, bool Unicode = false)
        {
            FileStream stream = new FileStream(FileName, Overwrite ? FileMode.Create : FileMode.CreateNew, FileAccess.Write);
            return new TextStreamItem(new StreamWriter(stream, Unicode ? Encoding.Unicode : Ansi));
        }

        /// <summary>
        /// A wildcard in FileSpec is not expanded here and gives FileNotFoundException, unlike the
        /// Scripting runtime, which deletes every matching file.
        /// </summary>
        public virtual void DeleteFile(string FileSpec, bool Force = false)
        {
            if (!System.IO.File.Exists(FileSpec)) throw new FileNotFoundException("File not found", FileSpec);
            if (Force) System.IO.File.SetAttributes(FileSpec, FileAttributes.Normal);
            System.IO.File.Delete(FileSpec);
        }

        /// <summary>
        /// Source is taken as one file and Destination as a file name, unlike the Scripting
        /// runtime, which expands wildcards in Source and copies into Destination as a folder when
        /// it ends with a path separator.
        /// </summary>
        public virtual void CopyFile(string Source, string Destination, bool OverWriteFiles = true)
        {
            System.IO.File.Copy(Source, Destination, OverWriteFiles);
        }

        /// <summary>
        /// Missing parent folders are created here, unlike the Scripting runtime, which fails with
        /// "Path not found" when the parent folder does not exist.
        /// </summary>
        public virtual Folder CreateFolder(string Path)
        {
            if (Directory.Exists(Path) || System.IO.File.Exists(Path)) throw new IOException("File already exists: " + Path);
            Directory.CreateDirectory(Path);
            return new FolderItem(Path);
        }
    }

    /// <summary>An open text file: a reader or a writer, as OpenTextFile or CreateTextFile made it.</summary>
    public class TextStreamItem : TextStream
    {
        private readonly StreamReader reader;
        private readonly StreamWriter writer;

        public TextStreamItem(StreamReader reader) { this.reader = reader; }

        public TextStreamItem(StreamWriter writer)
        {
            this.writer = writer;
            writer.NewLine = "\r\n";
            writer.AutoFlush = true;
        }

        public virtual bool AtEndOfStream { get { return Reader().EndOfStream; } }

        /// <summary>
        /// Reading past the end gives null here, unlike the Scripting runtime, which raises "Input
        /// past end of file".
        /// </summary>
        public virtual string ReadLine() { return Reader().ReadLine(); }

        public virtual void WriteLine(string Text = "")
        {
            if (writer == null) throw new IOException("Bad file mode");
            writer.WriteLine(Text);
        }

        public virtual void Close()
        {
            if (reader != null) reader.Dispose();
            if (writer != null) writer.Dispose();
        }

        private StreamReader Reader()
        {
            if (reader == null) throw new IOException("Bad file mode");
            return reader;
        }
    }

    public class FileItem : File
    {
        private readonly string path;

        public FileItem(string path) { this.path = path; }

        public virtual string Name { get { return path.Substring(path.LastIndexOfAny(new[] { '/', '\\' }) + 1); } }

        public virtual FileAttribute Attributes
        {
            get { return (FileAttribute)((int)System.IO.File.GetAttributes(path) & ~(int)FileAttributes.Normal); }
        }

        public virtual DateTime DateLastModified { get { return System.IO.File.GetLastWriteTime(path); } }
    }

    public class FolderItem : Folder
    {
        private readonly string path;

        public FolderItem(string path) { this.path = path; }

        public virtual string Path { get { return path; } }
    }
}
