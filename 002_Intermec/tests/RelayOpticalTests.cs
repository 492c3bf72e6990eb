/*
 * Checks RelayOptical and HResultGuard against driver files made as empty files under /windows.
 * Each test calls Install for the files it needs, and xUnit calls Dispose after each test, so a
 * test sees only the files it installs itself.
 */
namespace Intermec.Tests
{
    using System;
    using System.Collections.Concurrent;
    using System.Collections.Generic;
    using System.IO;
    using Intermec.Device.IO;
    using Xunit;

    /// <summary>
    /// RelayOptical looks for \windows\ITCRelayOptical.dll and \windows\windrvr6.dll, which Mono
    /// (MONO_IOMAP=all) finds as /windows/...; each test puts there the files it needs.
    /// </summary>
    public class RelayOpticalTests : IDisposable
    {
        private const string RelayDriver = "/windows/ITCRelayOptical.dll";
        private const string WinDriver = "/windows/windrvr6.dll";
        /// <summary>
        /// Paths this test created; Dispose deletes just these and nothing it found already there.
        /// </summary>
        private List<string> installed = new List<string>();

        private void Install(params string[] files)
        {
            // CreateDirectory does nothing when /windows already exists, so Install can be called
            // more than once.
            Directory.CreateDirectory("/windows");
            foreach (string file in files)
            {
                File.WriteAllBytes(file, new byte[0]);
                installed.Add(file);
            }
        }

        public void Dispose()
        {
            foreach (string file in installed)
                File.Delete(file);
            // The folder is removed only when nothing is left in it, so entries made by anything
            // else stay.
            if (Directory.Exists("/windows") && Directory.GetFileSystemEntries("/windows").Length == 0)
                Directory.Delete("/windows");
        }

        [Fact]
        public void RelayN_KeepsTheOtherRelays_AndOptoNReadsThemBack()
        {
            Install(RelayDriver, WinDriver);
            using (RelayOptical relays = new RelayOptical())
            {
                relays.Relay0 = true;
                relays.Relay5 = true;
                // Clearing relay 0 after setting relay 5 shows that a single-relay setter leaves
                // the other relays as they were.
                relays.Relay0 = false;
                Assert.False(relays.Relay0);
                Assert.True(relays.Relay5);
                Assert.False(relays.Opto0);
                Assert.True(relays.Opto5);
            }
        }

        [Fact]
        public void DoOptoEvent_RaisesOptoChangeWithEachInputAtItsBit()
        {
            Install(RelayDriver, WinDriver);
            using (RelayOptical relays = new RelayOptical())
            {
                // The driver posts each change of the inputs to the RelayOptical's message window.
                BlockingCollection<OptoChangeEventArgs> posted = new BlockingCollection<OptoChangeEventArgs>();
                OptoChangeEventArgs seen = null;
                // The blocking collection lets the test wait up to five seconds for each event
                // instead of expecting it before SetAllRelays returns.
                relays.OptoChange += (sender, e) => posted.Add(e);
                // 0x8001 sets bits 0 and 15; with every relay off before, inputs 0 and 15 are both
                // on and both changed.
                relays.SetAllRelays(0x8001);
                Assert.True(posted.TryTake(out seen, 5000));
                bool[] expected = new bool[16];
                expected[0] = expected[15] = true;
                Assert.Equal(expected, seen.State);
                Assert.Equal(expected, seen.Changed);

                relays.Relay15 = false;
                Assert.True(posted.TryTake(out seen, 5000));
                // Clearing relay 15 leaves only input 0 on, while Changed now marks only input 15.
                expected[15] = false;
                Assert.Equal(expected, seen.State);
                expected[0] = false;
                expected[15] = true;
                Assert.Equal(expected, seen.Changed);
            }
        }

        /// <summary>
        /// With neither driver file the constructor fails with one code; with only
        /// ITCRelayOptical.dll it fails with another.
        /// </summary>
        [Theory]
        [InlineData(false, -1047461840, "Missing files, install OptoRelay.CAB ")]
        [InlineData(true, -104, "Missing files, Driver not loaded, This is not a supported device, or install needed. ")]
        public void MissingDriverFiles_ThrowRelayOptoException(bool relayDriverInstalled, int hResult, string message)
        {
            if (relayDriverInstalled)
                Install(RelayDriver);
            RelayOptoException ex = Assert.Throws<RelayOptoException>(() => new RelayOptical());
            Assert.Equal(hResult, ex.hResult);
            Assert.Equal(message, ex.Message);
        }

        [Theory]
        [InlineData(-1047461851, "Driver not installed.")]
        [InlineData(-1047461839, "Device has not yet been attached to the USB interface.")]
        [InlineData(-1047461887, "Error status in ITCRelayOptical.dll hResult C1910001")]
        public void HResultGuard_NegativeCodes_ThrowWithTheirMessage(int hResult, string message)
        {
            // Assigning a negative code to hResult throws, carrying the message asserted for that
            // code.
            RelayOptoException ex = Assert.Throws<RelayOptoException>(() => HResultGuard.hResult = hResult);
            Assert.Equal(message, ex.Message);
        }
    }
}
