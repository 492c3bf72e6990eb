// Stand-in for Microsoft.WindowsCE.Forms (Windows CE's forms library), with what RelayOptical uses:
// a MessageWindow, which has a handle of its own and a WndProc that derived windows override to
// handle the messages sent to it (none once it is disposed), and the Message it handles. There is
// no window system here: the handle is the entry point of a delegate of the window's own, which
// native code (the relay driver stand-in) calls with a message number to post it; the message then
// reaches WndProc through the SynchronizationContext of the thread that made the window, or at once
// when that thread has none.
namespace Microsoft.WindowsCE.Forms
{
    using System;
    using System.Runtime.InteropServices;
    using System.Threading;

    public struct Message
    {
        public int Msg;
    }

    public class MessageWindow : IDisposable
    {
        private readonly SynchronizationContext context = SynchronizationContext.Current;
        private readonly PostMessage post;
        private readonly IntPtr hwnd;
        private bool disposed;

        public MessageWindow()
        {
            post = Post;
            hwnd = Marshal.GetFunctionPointerForDelegate(post);
        }

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        private delegate void PostMessage(int msg);

        public IntPtr Hwnd
        {
            get { return hwnd; }
        }

        protected virtual void WndProc(ref Message m)
        {
        }

        public void Dispose()
        {
            disposed = true;
        }

        private void Post(int msg)
        {
            SendOrPostCallback deliver = s => { Message m = new Message { Msg = msg }; if (!disposed) WndProc(ref m); };
            if (context == null) deliver(null); else context.Post(deliver, null);
        }
    }
}
