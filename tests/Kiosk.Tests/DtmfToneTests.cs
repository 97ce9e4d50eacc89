using System.Reflection;
using kiosk;
using Xunit;

namespace Kiosk.Tests;

// Keypad tones (DtmfTonePlayer.PlayForKey, called by the keypads of the simple-auth, password and install windows):
// the tone a key tag resolves to. Playing it needs Windows' wave out, so the tones are read where PlayForKey takes them.
public class DtmfToneTests
{
    private const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Static;

    // Goertzel power of one frequency in 8 kHz 16-bit little-endian PCM.
    private static double Power(byte[] pcm, double hz)
    {
        var coeff = 2 * Math.Cos(2 * Math.PI * hz / 8000);
        double s1 = 0, s2 = 0;
        for (var i = 0; i < pcm.Length / 2; i++)
        {
            var s = BitConverter.ToInt16(pcm, i * 2) + coeff * s1 - s2;
            s2 = s1;
            s1 = s;
        }

        return s1 * s1 + s2 * s2 - coeff * s1 * s2;
    }

    [Fact]
    public void Each_key_plays_its_row_and_column_frequency_and_back_and_clear_play_hash_and_star()
    {
        var tones = (Dictionary<char, byte[]>)typeof(DtmfTonePlayer).GetField("ToneCache", Private)!.GetValue(null)!;
        var resolve = typeof(DtmfTonePlayer).GetMethod("ResolveKey", Private)!;
        Assert.Equal('#', resolve.Invoke(null, ["back"]));
        Assert.Equal('*', resolve.Invoke(null, ["clear"]));
        Assert.Equal('7', resolve.Invoke(null, ["7"]));

        int[] rows = [697, 770, 852, 941];
        int[] columns = [1209, 1336, 1477];
        const string keypad = "123456789*0#";
        for (var i = 0; i < keypad.Length; i++)
        {
            var pcm = tones[keypad[i]];
            Assert.Equal(8000 * 120 / 1000 * 2, pcm.Length);
            Assert.Equal(rows[i / 3], rows.MaxBy(hz => Power(pcm, hz)));
            Assert.Equal(columns[i % 3], columns.MaxBy(hz => Power(pcm, hz)));
        }
    }
}
