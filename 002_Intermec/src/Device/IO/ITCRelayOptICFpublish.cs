/*
 * Drives a 16-channel relay output and opto input unit through ITCRelayOptical.dll. Construction
 * checks that the driver files exist, opens the device and registers a hidden message window's
 * handle with the native library. Relay writes go through a cached 16-bit mask that is always sent
 * whole. Opto reads query the library each time. When the library posts message 0x411, the window
 * calls DoOptoEvent, which reads both input masks and raises OptoChange with per-bit arrays. Every
 * failure code is routed through the static HResultGuard, whose setter throws RelayOptoException
 * for negative values, so failures surface as exceptions rather than return values.
 */
namespace Intermec.Device.IO
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using Microsoft.WindowsCE.Forms;

    /// <summary>
    /// RelayOptical using an inherited MessageWindow
    /// </summary>
    public class RelayOptical : System.ComponentModel.Component
    {

        // <summary>
        //  This class inherits the Message Window control and is used to listen
        //  for the Opto change events of the driver.
        // </summary>
        internal class optRelayWndProc : MessageWindow
        {
            /// <summary>
            /// Owner whose DoOptoEvent is invoked; set once and never replaced.
            /// </summary>
            private RelayOptical _RelayOptical;

            public optRelayWndProc(RelayOptical Parent)
            {
                _RelayOptical = Parent;
            }
            /// <summary>
            /// The native library posts to this window's handle, registered by InitRelayOptical via
            /// SetWindowHandle; only 0x411 is handled, on the thread that owns the window.
            /// </summary>
            protected override void WndProc(ref Microsoft.WindowsCE.Forms.Message m)
            {
                // windows message to listen for
                const int WM_OPTO_EVENT = 0x411;
                int iMsg;
                iMsg = m.Msg;
                switch (iMsg)
                {
                    case WM_OPTO_EVENT:
                        _RelayOptical.DoOptoEvent();
                        break;
                }
                // Every message, including 0x411, is still passed to the base handler.
                base.WndProc(ref m);
            }

        }


        /// <summary>
        /// The 16 different Relays and Opto numbers
        /// </summary>
        public enum OptoRelaySelect
        {
            /// <summary>
            /// Member n equals bit n (1 &lt;&lt; n), so members can be OR'd into the ushort masks
            /// the native calls use; for example Num0 | Num2 gives 0x0005.
            /// </summary>
            Num0 = 0x1,    //0000000000000001b,          
            Num1 = 0x2,    //0000000000000010b,
            Num2 = 0x4,    //0000000000000100b,       
            Num3 = 0x8,    //0000000000001000b,
            Num4 = 0x10,   //0000000000010000b,
            Num5 = 0x20,   //0000000000100000b,
            Num6 = 0x40,   //0000000001000000b,
            Num7 = 0x80,   //0000000010000000b,
            Num8 = 0x100,  //0000000100000000b,
            Num9 = 0x200,  //0000001000000000b,
            Num10 = 0x400, //0000010000000000b,
            Num11 = 0x800, //0000100000000000b,
            Num12 = 0x1000, //0001000000000000b,
            Num13 = 0x2000, //0010000000000000b,
            Num14 = 0x4000, //0100000000000000b,
            Num15 = 0x8000, //1000000000000000b,
        }; 

        /// <summary>
        /// Zero means both driver files were found; otherwise it holds the failure code and stops
        /// the native calls that check it.
        /// </summary>
        int iMissingDlls = 0;

        /// <summary>
        /// The native functions return uint status codes; only the result of ITCOptoOpen is
        /// checked, by casting it to int and passing it through HResultGuard.
        /// </summary>
        [DllImport("ITCRelayOptical.dll")]
        public static extern uint ITCOptoOpen(uint iRefreshTime);

        [DllImport("ITCRelayOptical.dll")]
        public static extern uint ITCOptoClose();

        [DllImport("ITCRelayOptical.dll")]
        public static extern uint ITCSetRelays(ushort iBitMask);

        [DllImport("ITCRelayOptical.dll")]
        public static extern uint ITCGetRelays(ref ushort iBitMask);

        /// <summary>
        /// Fills the current input mask and a mask of inputs that changed, bit n for input n.
        /// </summary>
        [DllImport("ITCRelayOptical.dll")]
        public static extern uint ITCGetAllOpto(ref ushort iBitMask, ref ushort iChangedMask);

        [DllImport("ITCRelayOptical.dll")]
        internal static extern void SetWindowHandle(IntPtr pthWnd);


        /// <summary>
        /// Cached copy of the last relay mask written. The relay getters read this instead of the
        /// hardware, so it starts at 0 whatever the real relay state is.
        /// </summary>
        private ushort iRelays;

        //  The event to fire when one or more Opto input has changed.
        public event OptoChangeEventHandler OptoChange;

        internal optRelayWndProc wndProc;

        /// <summary>
        /// Throws RelayOptoException if a driver file is missing or opening the device returns a
        /// negative code.
        /// </summary>
        public RelayOptical(uint iRefreshTime)
        {
            InitRelayOptical(iRefreshTime);
        }

        public RelayOptical()
        {
            // Passes a refresh time of 0 to the native open call.
            InitRelayOptical(0);
        }

        private void InitRelayOptical(uint iRefreshTime)
        {
            System.IO.FileInfo fi = new System.IO.FileInfo("\\windows\\ITCRelayOptical.dll");
            if (!fi.Exists)
            {
                iMissingDlls = -1047461840;
                // The HResultGuard setter throws here, so the windrvr6.dll check below is not
                // reached when ITCRelayOptical.dll is missing.
                HResultGuard.hResult = -1047461840;
            }
            fi = new System.IO.FileInfo("\\windows\\windrvr6.dll");
            if (!fi.Exists)
            {
                iMissingDlls = -104;
                HResultGuard.hResult = -104;
            }
            else
            {
                // A negative result throws before the message window exists, so no opto events can
                // be delivered.
                HResultGuard.hResult = (int)ITCOptoOpen(iRefreshTime);
                wndProc = new optRelayWndProc(this);
                try
                {
                    // Any exception from handle registration is swallowed; construction then
                    // succeeds, but OptoChange is not raised.
                    SetWindowHandle(wndProc.Hwnd);
                }
                catch
                {
                }
            }
        }

        // Cleanup
        protected override void Dispose(bool disposing)
        {
            // Closes the device only when both files were found; runs for both disposing values,
            // including from the finalizer.
            if (iMissingDlls == 0)
                ITCOptoClose();
            if (wndProc != null)
                wndProc.Dispose();
            base.Dispose(disposing);
        }

        // Specify which relays should be on or off
        public void SetAllRelays(ushort iAllRelays)
        {
            // Replaces the whole mask; 0x0003 turns relays 0 and 1 on and all others off. With
            // files missing, neither the cache nor the hardware changes.
            if (iMissingDlls == 0)
            {
                iRelays = iAllRelays;
                ITCSetRelays(iRelays);
            }

        }

        /// <summary>
        /// Changes one bit in the cache, then writes the full mask. With iRelays 0x0005, clearing
        /// 0x0004 sends 0x0001; setting 0x0008 sends 0x000D.
        /// </summary>
        private void SetRelay(ushort relayNumb, bool bSet)
        {
            if (bSet)
                iRelays |= (relayNumb);
            else
                iRelays &= (ushort)~relayNumb;
            ITCSetRelays(iRelays);
        }

        // Relay
        public bool Relay0
        {
            // Reports the cached bit from the last write, not a reading from the device.
            get { if ((((ushort)OptoRelaySelect.Num0) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num0, value); }
        }
        public bool Relay1
        {
            get { if ((((ushort)OptoRelaySelect.Num1) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num1, value); }
        }
        public bool Relay2
        {
            get { if ((((ushort)OptoRelaySelect.Num2) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num2, value); }
        }
        public bool Relay3
        {
            get { if ((((ushort)OptoRelaySelect.Num3) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num3, value); }
        }
        public bool Relay4
        {
            get { if ((((ushort)OptoRelaySelect.Num4) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num4, value); }
        }
        public bool Relay5
        {
            get { if ((((ushort)OptoRelaySelect.Num5) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num5, value); }
        }
        public bool Relay6
        {
            get { if ((((ushort)OptoRelaySelect.Num6) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num6, value); }
        }
        public bool Relay7
        {
            get { if ((((ushort)OptoRelaySelect.Num7) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num7, value); }
        }
        public bool Relay8
        {
            get { if ((((ushort)OptoRelaySelect.Num8) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num8, value); }
        }
        public bool Relay9
        {
            get { if ((((ushort)OptoRelaySelect.Num9) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num9, value); }
        }
        public bool Relay10
        {
            get { if ((((ushort)OptoRelaySelect.Num10) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num10, value); }
        }
        public bool Relay11
        {
            get { if ((((ushort)OptoRelaySelect.Num11) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num11, value); }
        }
        public bool Relay12
        {
            get { if ((((ushort)OptoRelaySelect.Num12) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num12, value); }
        }
        public bool Relay13
        {
            get { if ((((ushort)OptoRelaySelect.Num13) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num13, value); }
        }
        public bool Relay14
        {
            get { if ((((ushort)OptoRelaySelect.Num14) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num14, value); }
        }
        public bool Relay15
        {
            get { if ((((ushort)OptoRelaySelect.Num15) & iRelays) > 0) return true; else return false; }
            set { SetRelay((ushort)OptoRelaySelect.Num15, value); }
        }


        // Opto
        public bool Opto0
        {
            // Each opto getter performs a fresh native read through GetOneOpto.
            get { return (GetOneOpto(OptoRelaySelect.Num0)); }
        }
        public bool Opto1
        {
            get { return (GetOneOpto(OptoRelaySelect.Num1)); }
        }
        public bool Opto2
        {
            get { return (GetOneOpto(OptoRelaySelect.Num2)); }
        }
        public bool Opto3
        {
            get { return (GetOneOpto(OptoRelaySelect.Num3)); }
        }
        public bool Opto4
        {
            get { return (GetOneOpto(OptoRelaySelect.Num4)); }
        }
        public bool Opto5
        {
            get { return (GetOneOpto(OptoRelaySelect.Num5)); }
        }
        public bool Opto6
        {
            get { return (GetOneOpto(OptoRelaySelect.Num6)); }
        }
        public bool Opto7
        {
            get { return (GetOneOpto(OptoRelaySelect.Num7)); }
        }
        public bool Opto8
        {
            get { return (GetOneOpto(OptoRelaySelect.Num8)); }
        }
        public bool Opto9
        {
            get { return (GetOneOpto(OptoRelaySelect.Num9)); }
        }
        public bool Opto10
        {
            get { return (GetOneOpto(OptoRelaySelect.Num10)); }
        }
        public bool Opto11
        {
            get { return (GetOneOpto(OptoRelaySelect.Num11)); }
        }
        public bool Opto12
        {
            get { return (GetOneOpto(OptoRelaySelect.Num12)); }
        }
        public bool Opto13
        {
            get { return (GetOneOpto(OptoRelaySelect.Num13)); }
        }
        public bool Opto14
        {
            get { return (GetOneOpto(OptoRelaySelect.Num14)); }
        }
        public bool Opto15
        {
            get { return (GetOneOpto(OptoRelaySelect.Num15)); }
        }

        /// <summary>
        /// With files missing, re-assigning the stored code makes HResultGuard throw, so the return
        /// false is not reached. Otherwise it reads both masks, discards the changed mask, and does
        /// not check the native status.
        /// </summary>
        private bool GetOneOpto(OptoRelaySelect optoRelaySelect)
        {
            ushort iBitMask = 0;
            ushort iChangedMask = 0;
            if (iMissingDlls != 0)
            {
                HResultGuard.hResult = iMissingDlls;
                return (false);
            }

            ITCGetAllOpto(ref iBitMask, ref iChangedMask);
            if ((((ushort)optoRelaySelect) & iBitMask) > 0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Called on the message window's thread. With no subscribers it returns without reading
        /// the device.
        /// </summary>
        public void DoOptoEvent()
        {
            ushort iOptoBitMask = 0;
            ushort iOptoChangedMask = 0;
            //We want to fire an OptoEvent
            if (OptoChange != null)
            {
                if (iMissingDlls != 0)
                {
                    HResultGuard.hResult = iMissingDlls;
                    return;
                }
                
                ITCGetAllOpto(ref iOptoBitMask, ref iOptoChangedMask);
                // The args split both masks into bool arrays, so handlers get per-input state and
                // change flags.
                OptoChangeEventArgs eArgs = new OptoChangeEventArgs(iOptoBitMask, iOptoChangedMask);
                OptoChange(this, eArgs);
            }
        }
    }

    /// <summary>
    /// Index x of each array corresponds to bit x of the native mask, and so to OptoN.
    /// </summary>
    public class OptoChangeEventArgs : System.EventArgs
    {
        public bool[] State;
        public bool[] Changed;

        public OptoChangeEventArgs(ushort iBitMask, ushort iChangedMask)
        {
            State = new bool[16];
            Changed = new bool[16];
            for (int x = 0; x < 16; x++)
            {
                // For a state mask of 0x8001, only State[0] and State[15] become true.
                if (((long)iBitMask & (1 << x)) > 0)
                    State[x] = true;
                else
                    State[x] = false;

                if (((long)iChangedMask & (1 << x)) > 0)
                    Changed[x] = true;
                else
                    Changed[x] = false;
            }
        }
    }


    public class RelayOptoException : Exception
    {
        /// <summary>
        /// The native or file-check status code that caused the failure.
        /// </summary>
        public int hResult;

        public RelayOptoException(int hResult, string Message)
            : base(Message)
        {
            this.hResult = hResult;
        }
    }


    /// <summary>
    /// Static state shared by every RelayOptical instance. Its setter acts as the error check for
    /// all native results.
    /// </summary>
    class HResultGuard
    {
        private static string message;
        private static int _lasthResult;
        internal static int hResult
        {
            get { return _lasthResult; }
            set
            {
                _lasthResult = value;
                // Zero and positive codes are stored and accepted silently.
                if (_lasthResult < 0)
                {
                    switch (_lasthResult)
                    {
                        case -1047461840:     //missing files
                            message = "Missing files, install OptoRelay.CAB ";
                            break;
                        case -1047461839:     //device not configured
                            message = "Device has not yet been attached to the USB interface.";
                            break;
                        case -104:     //missing drivers
                            message = "Missing files, Driver not loaded, This is not a supported device, or install needed. ";
                            break;
                        case -1047461851:     //no driver
                            message = "Driver not installed.";
                            break;
                        default:
                            // Unlisted negative codes are formatted in two's-complement hex; -1
                            // yields FFFFFFFF.
                            message = "Error status in ITCRelayOptical.dll hResult " + _lasthResult.ToString("X");
                            break;
                    }
                    // The code is stored before throwing, so _lasthResult keeps the failing value.
                    throw new RelayOptoException(_lasthResult, message);
                }
            }
        }
    }
}
