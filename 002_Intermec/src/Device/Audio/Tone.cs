namespace Intermec.Device.Audio
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// One tone of the device's speaker: frequency in Hz, duration in milliseconds and volume.
    /// </summary>
    public class Tone
    {
        private int _Frequency;
        private int _Duration;
        private int _Volume;

        [DllImport("ITCAudio.dll")]
        private static extern int PlayTone(int iFrequency, int iDuration, int iVolume);

        public Tone(int Frequency, int Duration, int Volume)
        {
            _Frequency = Frequency;
            _Duration = Duration;
            _Volume = Volume;
        }

        /// <summary>
        /// Plays the tone. A result the SDK classes as an error is thrown as AudioToneException.
        /// </summary>
        public void Play()
        {
            int Result = PlayTone(_Frequency, _Duration, _Volume);
            if (NativeSdkError.IsError(Result))
                throw new AudioToneException(Result, NativeSdkError.MapToMessage(Result));
        }
    }
}
