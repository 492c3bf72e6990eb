/*
 * Checks that Tone.Play throws AudioToneException only when the driver's result is an error, and
 * how NativeSdkError classes results and names them.
 */
namespace Intermec.Tests
{
    using Intermec.Device.Audio;
    using Xunit;

    public class ToneTests
    {
        [Fact]
        public void Play_PlaysAtTheProgramsLoudestVolume()
        {
            // Passes when the driver accepts volume 10; nothing is asserted beyond not throwing.
            new Tone(800, 100, 10).Play();
        }

        [Fact]
        public void Play_ArgumentsTheDriverRefuses_ThrowsWithTheMappedMessage()
        {
            // Frequency 0 gives an error result, so Play throws with the mapped failure message.
            AudioToneException ex = Assert.Throws<AudioToneException>(() => new Tone(0, 100, 6).Play());
            Assert.Equal("SDK function failed!", ex.Message);
        }

        /// <summary>
        /// The last two codes match no named constant: one is classed not an error, the other an
        /// error.
        /// </summary>
        [Theory]
        [InlineData(NativeSdkError.ITC_SUCCESS, false, "SDK function succeeded.")]
        [InlineData(NativeSdkError.ITC_ERROR, true, "SDK function failed!")]
        [InlineData(NativeSdkError.ITC_FAIL, true, "SDK function failed!")]
        [InlineData(NativeSdkError.ITC_ERROR_FUNCTION_NOT_SUPPORTED, true, "The SDK function is not supported by the target platform.")]
        [InlineData(unchecked((int)0x81910005), false, "Unknown SDK warning, information or success.")]
        [InlineData(unchecked((int)0xC1910005), true, "Unknown SDK Error.")]
        public void NativeSdkError_ClassesAndNamesResults(int result, bool isError, string message)
        {
            Assert.Equal(isError, NativeSdkError.IsError(result));
            Assert.Equal(message, NativeSdkError.MapToMessage(result));
        }
    }
}
