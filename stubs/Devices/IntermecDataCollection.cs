// Stand-in for Intermec.DataCollection, the Intermec scanner SDK: the members ScanMan (001_NortaRia)
// and MiniScanIntermec call. The trigger is the scan file (see ScanFile.cs): each line appended
// while the reader reads is one scan, delivered while ScannerEnable is True, as
// Preamble + line + Postamble, its symbology following from the data (12 digits UPC-A,
// 13 digits EAN-13, anything else Code 128). BarcodeRead is raised through the
// SynchronizationContext of the thread that created the reader (on the reading thread when it
// had none).
namespace Intermec.DataCollection
{
    using System;
    using System.Threading;
    using Devices;

    public enum BarcodeSymbology { EanUpc, Code128 }
    public enum BarcodeSymbologyDetail { UPCA = (int)ScanSymbology.UpcA, EAN13 = (int)ScanSymbology.Ean13, Code128 = (int)ScanSymbology.Code128 }

    public class BarcodeReadEventArgs : EventArgs
    {
        public string strDataBuffer;
        public BarcodeSymbology Symbology;
        public BarcodeSymbologyDetail SymbologyDetail;
    }

    public delegate void BarcodeReadEventHandler(object sender, BarcodeReadEventArgs bre);

    public class SymbologyOptions
    {
        public string Preamble = "";
        public string Postamble = "";
    }

    /// <summary>The EAN/UPC decoder settings; every scan in the file decodes whatever they hold.</summary>
    public class EanUpc
    {
        public bool EnableUPCA = true;
        public bool EnableUPCE = true;
        public bool UPCEXmitAsUPCA;
    }

    public class Symbology
    {
        public EanUpc EanUPC = new EanUpc();
    }

    public class BarcodeReader : IDisposable
    {
        private readonly SynchronizationContext _context = SynchronizationContext.Current;
        private ScanFile _file;
        private int _cancels;
        private volatile bool _enabled = true;

        public event BarcodeReadEventHandler BarcodeRead;
        public SymbologyOptions symbologyOptions = new SymbologyOptions();
        public Symbology symbology = new Symbology();

        /// <summary>name picks the scanner; the scan file is the only one here.</summary>
        public BarcodeReader(string name)
        {
        }

        public bool ScannerEnable
        {
            get { return _enabled; }
            set { _enabled = value; }
        }

        /// <summary>True starts reading the scan file in the background, False stops it.</summary>
        public void ThreadedRead(bool on)
        {
            if (on && _file == null)
                _file = new ScanFile(Read);
            else if (!on && _file != null)
            {
                _file.Dispose();
                _file = null;
            }
        }

        /// <summary>Drops every read not yet raised. Scans appended later are read as usual.</summary>
        public void CancelRead(bool flush)
        {
            Interlocked.Increment(ref _cancels);
        }

        public void Dispose()
        {
            ThreadedRead(false);
            CancelRead(true);
        }

        private bool Read(string line)
        {
            if (!_enabled)
                return true; // the trigger was pulled while the scanner was off: no scan
            var e = new BarcodeReadEventArgs();
            e.strDataBuffer = symbologyOptions.Preamble + line + symbologyOptions.Postamble;
            e.SymbologyDetail = (BarcodeSymbologyDetail)ScanFile.SymbologyOf(line);
            e.Symbology = e.SymbologyDetail == BarcodeSymbologyDetail.Code128 ? BarcodeSymbology.Code128 : BarcodeSymbology.EanUpc;
            int cancels = _cancels;
            ScanFile.Raise(_context, delegate
            {
                var handler = BarcodeRead;
                if (cancels == _cancels && handler != null)
                    handler(this, e);
            });
            return true;
        }
    }
}
