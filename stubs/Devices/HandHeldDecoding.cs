// Stand-in for HandHeldProducts.Embedded.Decoding, the Honeywell decoder SDK: the members
// MiniScanHoneywell calls. The trigger is the scan file (see ScanFile.cs), the same one the
// Intermec stand-in reads. A DecodeAssembly reads from the moment it is made; each line appended
// is raised as a DecodeEvent (SRESULT_OK, Message the data, CodeId the symbology's code id: c UPC-A,
// d EAN-13, j Code 128) through the SynchronizationContext of the thread that made it (on the
// reading thread when it had none). CancelScanBarcode holds the scans back until ScanBarcode.
// Symbology configurations are kept per symbology for this process: what WriteConfig or
// EnableSymbology stores is what ReadConfig reads back.
namespace HandHeldProducts.Embedded.Decoding
{
    using System;
    using System.Collections.Generic;
    using System.Threading;
    using Devices;

    public class DecodeAssembly : IDisposable
    {
        public enum ResultCodes { SRESULT_OK, SRESULT_USER_CANCEL, SRESULT_TIMEOUT }
        public enum SetupTypes { SETUP_ACTIVE }

        public class DecodeException : Exception
        {
            public ResultCodes ResultCode;
        }

        public class DecodeEventArgs : EventArgs
        {
            public ResultCodes ResultCode;
            public string CodeId;
            public string Message;
            public DecodeException DecodeException;
        }

        public delegate void DecodeEventHandler(object sender, DecodeEventArgs e);
        public event DecodeEventHandler DecodeEvent;

        // Indexed by ScanSymbology.
        private static readonly string[] CodeIds = { "c", "d", "j" };
        private readonly SynchronizationContext _context = SynchronizationContext.Current;
        private readonly ScanFile _file;
        private volatile bool _cancelled;

        public DecodeAssembly()
        {
            _file = new ScanFile(Decode);
        }

        public void EnableSymbology(SymbologyConfigurator.Symbologies symbology, bool enable)
        {
            var config = new SymbologyConfigurator(symbology);
            config.ReadConfig(SetupTypes.SETUP_ACTIVE);
            if (enable)
                config.Flags |= SymbologyConfigurator.SymbologyFlags.ENABLED;
            else
                config.Flags &= ~SymbologyConfigurator.SymbologyFlags.ENABLED;
            config.WriteConfig();
        }

        public void ScanBarcode()
        {
            _cancelled = false;
        }

        public void CancelScanBarcode()
        {
            _cancelled = true;
        }

        public void Dispose()
        {
            _file.Dispose();
        }

        private bool Decode(string line)
        {
            if (_cancelled)
                return false;
            var e = new DecodeEventArgs();
            e.ResultCode = ResultCodes.SRESULT_OK;
            e.Message = line;
            e.CodeId = CodeIds[(int)ScanFile.SymbologyOf(line)];
            ScanFile.Raise(_context, delegate
            {
                var handler = DecodeEvent;
                if (handler != null)
                    handler(this, e);
            });
            return true;
        }
    }

    public class SymbologyConfigurator
    {
        public enum Symbologies { SYMBOLOGY_UPCA = 0x13, SYMBOLOGY_UPCE0 = 0x14, SYMBOLOGY_UPCE1 = 0x15, SYMBOLOGY_EAN13 = 0x16 }
        [Flags] public enum SymbologyFlags { ENABLED = 1, CODE_ID_ENABLED = 2, FLGS_PREAMBLE_SYS = 4, FLGS_EXPANDED_UPCE = 8 }

        private static readonly Dictionary<Symbologies, SymbologyFlags> Stored = new Dictionary<Symbologies, SymbologyFlags>();
        private readonly Symbologies _symbology;
        public SymbologyFlags Flags;

        public SymbologyConfigurator(Symbologies symbology)
        {
            _symbology = symbology;
        }

        /// <summary>Flags becomes the stored configuration (none set when nothing was written).</summary>
        public void ReadConfig(DecodeAssembly.SetupTypes setup)
        {
            lock (Stored)
                Stored.TryGetValue(_symbology, out Flags);
        }

        public void WriteConfig()
        {
            lock (Stored)
                Stored[_symbology] = Flags;
        }
    }
}
