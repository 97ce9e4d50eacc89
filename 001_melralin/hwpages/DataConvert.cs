// Hex text of the pages' data boxes: "00 ff 7f" is three bytes, each of one or two hex digits, split by spaces.
using System;
using System.Linq;

namespace Kiosk;

public static class DataConvert
{
    public static bool IsHexData(char c) => c is >= '0' and <= '9' or >= 'a' and <= 'f' or >= 'A' and <= 'F';

    public static bool HexStringToByteArray(string s, ref byte[] b)
    {
        var tokens = s.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
        var bytes = new byte[tokens.Length];
        for (var i = 0; i < tokens.Length; i++)
        {
            if (tokens[i].Length > 2 || !tokens[i].All(IsHexData)) return false;
            bytes[i] = Convert.ToByte(tokens[i], 16);
        }
        b = bytes;
        return true;
    }

    // "LL HH": the low byte first, as the SMBus page shows a word it reads.
    public static bool TwoByteHexStringToWord(string s, ref ushort w)
    {
        byte[] bytes = null;
        if (!HexStringToByteArray(s, ref bytes) || bytes.Length != 2) return false;
        w = (ushort)(bytes[0] | bytes[1] << 8);
        return true;
    }
}
