// SKELETON (to be replaced): stand-in for Intermec.DataCollection.
namespace Intermec.DataCollection
{
    using System;
    public class BarcodeReadEventArgs : EventArgs { public string strDataBuffer; public object Symbology; public object SymbologyDetail; }
    public delegate void BarcodeReadEventHandler(object sender, BarcodeReadEventArgs bre);
    public class SymbologyOptions { public string Preamble; public string Postamble; }
    public class EanUpc { public bool EnableUPCA; public bool EnableUPCE; public bool UPCEXmitAsUPCA; }
    public class Symbology { public EanUpc EanUPC = new EanUpc(); }
    public class BarcodeReader : IDisposable
    {
        public BarcodeReader(string name) { }
        public event BarcodeReadEventHandler BarcodeRead;
        public SymbologyOptions symbologyOptions = new SymbologyOptions();
        public Symbology symbology = new Symbology();
        public bool ScannerEnable { get; set; }
        public void ThreadedRead(bool on) { }
        public void CancelRead(bool flush) { }
        public void Dispose() { }
    }
}
