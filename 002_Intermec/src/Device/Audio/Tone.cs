// SKELETON (to be replaced)
namespace Intermec.Device.Audio
{
    public class Tone
    {
        public Tone(int frequency, int duration, int volume) { }
        public void Play() { }
    }
}
