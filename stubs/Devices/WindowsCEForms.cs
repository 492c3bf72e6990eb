// Stand-in for Microsoft.WindowsCE.Forms (Windows CE's forms library), with what RelayOptical uses:
// a MessageWindow, which has a handle of its own and a WndProc that derived windows override to
// handle the messages sent to it, and the Message it handles.
namespace Microsoft.WindowsCE.Forms
{
    using System;
    using System.Threading;

    public struct Message
    {
        public int Msg;
    }

    public class MessageWindow
    {
        private static int lastHwnd;
        private IntPtr hwnd;

        public MessageWindow()
        {
            hwnd = new IntPtr(Interlocked.Increment(ref lastHwnd));
        }

        public IntPtr Hwnd
        {
            get { return hwnd; }
        }

        protected virtual void WndProc(ref Message m)
        {
        }
    }
}
