// The scanner trigger shared by the stand-ins for Intermec.DataCollection and
// HandHeldProducts.Embedded.Decoding: a plain text file of scans. Its path is the SCAN_FILE
// environment variable, or scans.txt in the working directory when that is unset. Each line
// appended to it while a reader reads is one scan; lines already there when reading starts are
// not delivered.
namespace Devices
{
    using System;
    using System.IO;
    using System.Text;
    using System.Threading;

    /// <summary>What a scan's data reads as: 12 digits UPC-A, 13 digits EAN-13, anything else Code 128.</summary>
    internal enum ScanSymbology { UpcA, Ean13, Code128 }

    internal sealed class ScanFile : IDisposable
    {
        private readonly string _path;
        private readonly Func<string, bool> _take;
        private readonly Thread _thread;
        private long _position;
        private volatile bool _stopped;

        /// <summary>
        /// Starts watching the file. take gets each new line on the watching thread; when it
        /// returns false the line stays in the file and is offered again on the next look.
        /// </summary>
        public ScanFile(Func<string, bool> take)
        {
            string path = Environment.GetEnvironmentVariable("SCAN_FILE");
            _path = Path.GetFullPath(string.IsNullOrEmpty(path) ? "scans.txt" : path);
            _take = take;
            _position = File.Exists(_path) ? new FileInfo(_path).Length : 0;
            _thread = new Thread(Watch) { IsBackground = true, Name = "scan file" };
            _thread.Start();
        }

        /// <summary>Runs raise on the given context (a posted call), or here when there is none.</summary>
        public static void Raise(SynchronizationContext context, Action raise)
        {
            if (context != null)
                context.Post(delegate { raise(); }, null);
            else
                raise();
        }

        public static ScanSymbology SymbologyOf(string data)
        {
            foreach (char c in data)
                if (c < '0' || c > '9')
                    return ScanSymbology.Code128;
            return data.Length == 12 ? ScanSymbology.UpcA : data.Length == 13 ? ScanSymbology.Ean13 : ScanSymbology.Code128;
        }

        private void Watch()
        {
            while (!_stopped)
            {
                try
                {
                    if (File.Exists(_path))
                        ReadNewLines();
                }
                catch (IOException)
                {
                    // the file went away or is locked for a moment: look again next time
                }
                Thread.Sleep(50);
            }
        }

        private void ReadNewLines()
        {
            byte[] data;
            long origin;
            using (var stream = new FileStream(_path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete))
            {
                if (stream.Length < _position)
                    _position = 0; // the file was made anew
                stream.Position = origin = _position;
                data = new byte[stream.Length - _position];
                int read = 0, n;
                while (read < data.Length && (n = stream.Read(data, read, data.Length - read)) > 0)
                    read += n;
                Array.Resize(ref data, read);
            }
            int start = 0, end;
            // Only whole lines count: a line still being written waits for its newline.
            while (!_stopped && (end = Array.IndexOf(data, (byte)'\n', start)) >= 0)
            {
                string line = Encoding.UTF8.GetString(data, start, end - start).TrimEnd('\r');
                if (line.Length > 0 && !_take(line))
                    return;
                start = end + 1;
                _position = origin + start;
            }
        }

        public void Dispose()
        {
            _stopped = true;
        }
    }
}
