namespace IntermecExample
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Threading;
    using Intermec.Device.Audio;
    using Intermec.Device.IO;

    /// <summary>
    /// Plays a tone, then drives the relays and opto inputs: first without the driver files
    /// RelayOptical looks for (\windows\ITCRelayOptical.dll, \windows\windrvr6.dll), then with them
    /// in place, as installing the driver would put them. Run it with MONO_IOMAP=all, under which
    /// Mono finds those paths as /windows/...; the example removes what it made there at the end.
    /// </summary>
    class Program
    {
        static readonly string[] DriverFiles = { "/windows/ITCRelayOptical.dll", "/windows/windrvr6.dll" };

        static void Main()
        {
            Console.WriteLine("Tone 800 Hz, 100 ms, volume 6");
            new Tone(800, 100, 6).Play();

            try
            {
                new RelayOptical().Dispose();
                Console.WriteLine("RelayOptical opened: the driver files were already there");
            }
            catch (RelayOptoException ex)
            {
                Console.WriteLine("Without the driver files: RelayOptoException " + ex.hResult + ": " + ex.Message);
            }

            bool madeFolder = !Directory.Exists("/windows");
            List<string> made = new List<string>();
            Directory.CreateDirectory("/windows");
            foreach (string file in DriverFiles)
                if (!File.Exists(file))
                {
                    File.WriteAllBytes(file, new byte[0]);
                    made.Add(file);
                }
            try
            {
                using (RelayOptical relays = new RelayOptical())
                {
                    // The driver posts each change of the opto inputs to the RelayOptical, which
                    // raises OptoChange.
                    AutoResetEvent changed = new AutoResetEvent(false);
                    relays.OptoChange += delegate(object sender, OptoChangeEventArgs e)
                    {
                        Console.Write("  OptoChange: on");
                        for (int x = 0; x < 16; x++)
                            if (e.State[x]) Console.Write(" " + x);
                        Console.Write("; changed");
                        for (int x = 0; x < 16; x++)
                            if (e.Changed[x]) Console.Write(" " + x);
                        Console.WriteLine();
                        changed.Set();
                    };

                    Console.WriteLine("SetAllRelays(0x0005)");
                    relays.SetAllRelays(0x0005);
                    changed.WaitOne(5000);
                    Console.WriteLine("  Opto0 " + relays.Opto0 + ", Opto1 " + relays.Opto1 + ", Opto2 " + relays.Opto2);

                    Console.WriteLine("Relay1 = true, Relay2 = false");
                    relays.Relay1 = true;
                    changed.WaitOne(5000);
                    relays.Relay2 = false;
                    changed.WaitOne(5000);
                    Console.WriteLine("  Opto0 " + relays.Opto0 + ", Opto1 " + relays.Opto1 + ", Opto2 " + relays.Opto2);
                }
            }
            finally
            {
                foreach (string file in made)
                    File.Delete(file);
                if (madeFolder)
                    Directory.Delete("/windows");
            }
        }
    }
}
