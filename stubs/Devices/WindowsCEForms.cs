// SKELETON (to be replaced): stand-in for Microsoft.WindowsCE.Forms.
namespace Microsoft.WindowsCE.Forms
{
    using System;
    public struct Message { public int Msg; }
    public class MessageWindow
    {
        public IntPtr Hwnd { get { return IntPtr.Zero; } }
        protected virtual void WndProc(ref Message m) { }
    }
}
