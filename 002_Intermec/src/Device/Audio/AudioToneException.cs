/*
 * Exception that carries a native integer result code, kept in a private field, alongside its
 * message.
 */
namespace Intermec.Device.Audio
{
    using System;

    public class AudioToneException: Exception
    {
        private int _Result;

        public AudioToneException(int NativeResult, string Message): 
            base(Message)
        {
            _Result = NativeResult;
        }
    }
}
