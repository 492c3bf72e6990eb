// SKELETON (to be replaced): stand-in for HandHeldProducts.Embedded.Decoding.
namespace HandHeldProducts.Embedded.Decoding
{
    using System;
    public class DecodeAssembly : IDisposable
    {
        public enum ResultCodes { SRESULT_OK, SRESULT_USER_CANCEL, SRESULT_TIMEOUT }
        public enum SetupTypes { SETUP_ACTIVE }
        public class DecodeException : Exception { public ResultCodes ResultCode; }
        public class DecodeEventArgs : EventArgs { public ResultCodes ResultCode; public string CodeId; public string Message; public DecodeException DecodeException; }
        public delegate void DecodeEventHandler(object sender, DecodeEventArgs e);
        public event DecodeEventHandler DecodeEvent;
        public void EnableSymbology(SymbologyConfigurator.Symbologies s, bool on) { }
        public void ScanBarcode() { }
        public void CancelScanBarcode() { }
        public void Dispose() { }
    }
    public class SymbologyConfigurator
    {
        public enum Symbologies { SYMBOLOGY_UPCA = 0x13, SYMBOLOGY_UPCE0 = 0x14, SYMBOLOGY_UPCE1 = 0x15, SYMBOLOGY_EAN13 = 0x16 }
        [Flags] public enum SymbologyFlags { ENABLED = 1, CODE_ID_ENABLED = 2, FLGS_PREAMBLE_SYS = 4, FLGS_EXPANDED_UPCE = 8 }
        public SymbologyConfigurator(Symbologies s) { }
        public SymbologyFlags Flags;
        public void ReadConfig(DecodeAssembly.SetupTypes t) { }
        public void WriteConfig() { }
    }
}
