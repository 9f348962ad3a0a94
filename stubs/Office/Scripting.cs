// Stand-in for the Windows Script runtime (COM "Scripting.Dictionary",
// "Scripting.FileSystemObject", "WScript.Shell" and the IWshRuntimeLibrary names the files use),
// done with System.Collections, System.IO and SendKeys.
using System;
using System.Collections;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace Scripting
{
    [ProgId("Scripting.Dictionary")]
    public class Dictionary : IEnumerable
    {
        readonly OrderedDictionary items = new OrderedDictionary();
        public void Add(object Key, object Item)
        {
            if (items.Contains(Key)) throw new ArgumentException("This key is already associated with an element of this collection");
            items.Add(Key, Item);
        }
        /// <summary>Reading a missing key adds it with an empty item, as the Scripting runtime does.</summary>
        public object this[object Key]
        {
            get { if (!items.Contains(Key)) items.Add(Key, null); return items[Key]; }
            set => items[Key] = value;
        }
        public bool Exists(object Key) => items.Contains(Key);
        public void Remove(object Key)
        {
            if (!items.Contains(Key)) throw new ArgumentException("Element not found");
            items.Remove(Key);
        }
        public void RemoveAll() => items.Clear();
        public int Count => items.Count;
        public object Keys() => items.Keys.Cast<object>().ToArray();
        public object Items() => items.Values.Cast<object>().ToArray();
        public IEnumerator GetEnumerator() => items.Keys.GetEnumerator();
    }
}

namespace IWshRuntimeLibrary
{
    public enum IOMode { ForReading = 1, ForWriting = 2, ForAppending = 8 }
    public enum Tristate { TristateTrue = -1, TristateFalse = 0, TristateUseDefault = -2, TristateMixed = -2 }

    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        public bool FileExists(string FileSpec) => System.IO.File.Exists(FileSpec);
        public bool FolderExists(string FolderSpec) => Directory.Exists(FolderSpec);
        public Folder CreateFolder(string Path) { Directory.CreateDirectory(Path); return new Folder(Path); }
        public Folder GetFolder(string FolderPath)
        {
            if (!Directory.Exists(FolderPath)) throw new DirectoryNotFoundException("Path not found");
            return new Folder(FolderPath);
        }
        public void DeleteFile(string FileSpec, bool Force = false)
        {
            if (!System.IO.File.Exists(FileSpec)) throw new FileNotFoundException("File not found", FileSpec);
            if (Force) System.IO.File.SetAttributes(FileSpec, FileAttributes.Normal);
            System.IO.File.Delete(FileSpec);
        }
        public TextStream CreateTextFile(string FileName, bool Overwrite = true, bool Unicode = false)
        {
            if (!Overwrite && System.IO.File.Exists(FileName)) throw new IOException("File already exists");
            return new TextStream(FileName, FileMode.Create, Unicode ? Encoding.Unicode : new UTF8Encoding(false));
        }
        public TextStream OpenTextFile(string FileName, IOMode IOMode = IOMode.ForReading, bool Create = false, Tristate Format = Tristate.TristateFalse)
        {
            if (!Create && !System.IO.File.Exists(FileName)) throw new FileNotFoundException("File not found", FileName);
            var enc = Format == Tristate.TristateTrue ? Encoding.Unicode : new UTF8Encoding(false);
            if (IOMode == IOMode.ForReading) return new TextStream(new StreamReader(new FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete), enc));
            return new TextStream(FileName, IOMode == IOMode.ForAppending ? FileMode.OpenOrCreate : FileMode.Create, enc);
        }
    }

    public class Folder
    {
        internal Folder(string path) { Path = System.IO.Path.GetFullPath(path); }
        public string Path { get; }
        public string Name => System.IO.Path.GetFileName(Path.TrimEnd('/', '\\'));
        public Files Files => new Files(Path);
    }

    public class Files : IEnumerable
    {
        readonly string dir;
        internal Files(string d) { dir = d; }
        public IEnumerator GetEnumerator() => Directory.GetFiles(dir).Select(f => new File(f)).GetEnumerator();
    }

    public class File
    {
        internal File(string path) { Path = path; }
        public string Path { get; }
        public string Name => System.IO.Path.GetFileName(Path);
    }

    public class TextStream
    {
        readonly TextReader reader;
        readonly string path;
        readonly Encoding enc;
        TextWriter writer;
        internal TextStream(TextReader r) { reader = r; }
        // The file is made (or emptied) now but held open only from the first write to Close: in
        // VB6 a stream the code drops, as some callers do, closed at once and locked nothing.
        internal TextStream(string p, FileMode m, Encoding e) { new FileStream(p, m, FileAccess.Write).Dispose(); path = p; enc = e; }
        TextWriter Writer() => writer ?? (writer = new StreamWriter(new FileStream(path, FileMode.Append, FileAccess.Write, FileShare.ReadWrite | FileShare.Delete), enc));
        public bool AtEndOfStream => reader.Peek() < 0;
        public string ReadLine() => reader.ReadLine();
        public void Write(string Text) => Writer().Write(Text);
        public void WriteLine(string Text = "") => Writer().Write(Text + "\r\n");
        public void Close() { reader?.Dispose(); writer?.Dispose(); }
    }

    public class WshNetwork
    {
        public string ComputerName => Environment.MachineName;
    }

    [ProgId("WScript.Shell")]
    public class WshShell
    {
        public void SendKeys(string Keys, object Wait = null) => System.Windows.Forms.SendKeys.SendWait(Keys);
    }
}
