// Stand-in for ComponentOne C1Zip (C1.C1Zip): zip files and zlib streams handed on to DotNetZip.
using System;
using System.IO;
using Ionic.Zip;
using Ionic.Zlib;

namespace C1.C1Zip
{
    public enum CompressionLevelEnum
    {
        NoCompression = 0,
        BestSpeed = 1,
        DefaultCompression = 6,
        BestCompression = 9
    }

    /// <summary>Write-only stream that compresses what is written into the base stream (zlib format when header is true, raw deflate otherwise).</summary>
    public class C1ZStreamWriter : Stream
    {
        private readonly Stream _inner;

        public C1ZStreamWriter(Stream baseStream) : this(baseStream, true) { }

        public C1ZStreamWriter(Stream baseStream, bool zip)
        {
            _inner = zip
                ? new ZlibStream(baseStream, CompressionMode.Compress, CompressionLevel.Default, true)
                : new DeflateStream(baseStream, CompressionMode.Compress, CompressionLevel.Default, true);
            if (_inner is ZlibStream z) z.FlushMode = FlushType.Sync;
            else ((DeflateStream)_inner).FlushMode = FlushType.Sync;
        }

        public override bool CanRead => false;
        public override bool CanSeek => false;
        public override bool CanWrite => true;
        public override long Length => throw new NotSupportedException();
        public override long Position { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
        public override void Flush() => _inner.Flush();
        public override int Read(byte[] buffer, int offset, int count) => throw new NotSupportedException();
        public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
        public override void SetLength(long value) => throw new NotSupportedException();
        public override void Write(byte[] buffer, int offset, int count) => _inner.Write(buffer, offset, count);
        protected override void Dispose(bool disposing)
        {
            if (disposing) _inner.Dispose();
            base.Dispose(disposing);
        }
    }

    public class C1ZipFile
    {
        private ZipFile _zip;

        public C1ZipFile() { Entries = new C1ZipEntryCollection(this); }

        public CompressionLevelEnum CompressionLevel { get; set; } = CompressionLevelEnum.DefaultCompression;
        public string Password { get; set; }
        public C1ZipEntryCollection Entries { get; }

        /// <summary>Creates a new, empty zip file at the path (replacing any there).</summary>
        public void Create(string fileName)
        {
            if (File.Exists(fileName)) File.Delete(fileName);
            _zip = new ZipFile(fileName);
            _zip.Save();
        }

        internal void AddFile(string fileName)
        {
            if (_zip == null) throw new InvalidOperationException("No zip file is open.");
            _zip.CompressionLevel = (Ionic.Zlib.CompressionLevel)(int)CompressionLevel;
            _zip.Password = string.IsNullOrEmpty(Password) ? null : Password;
            _zip.AddFile(fileName, "");
            _zip.Save();
        }

        public void Close()
        {
            if (_zip == null) return;
            _zip.Dispose();
            _zip = null;
        }
    }

    public class C1ZipEntryCollection
    {
        private readonly C1ZipFile _owner;
        internal C1ZipEntryCollection(C1ZipFile owner) { _owner = owner; }

        /// <summary>Adds the file on disk to the zip under its file name.</summary>
        public void Add(string fileName) => _owner.AddFile(fileName);
    }
}
