// Stand-in for the reader vendor's converter helpers (microsensys.DevTools.Converter):
// only the members this project calls, written from their callers.
using System;
using System.Text;

namespace microsensys.DevTools.Converter
{
    public static class HEXString
    {
        /// <summary>Hex text ("0A1B", spaces and dashes allowed) to bytes; throws on text that is not hex.</summary>
        public static byte[] ToByteArray(string hex)
        {
            string digits = hex.Replace(" ", "").Replace("-", "");
            if (digits.Length % 2 != 0) throw new FormatException("Odd number of hex digits: " + hex);
            byte[] bytes = new byte[digits.Length / 2];
            for (int i = 0; i < bytes.Length; i++)
                bytes[i] = Convert.ToByte(digits.Substring(2 * i, 2), 16);
            return bytes;
        }

        /// <summary>Bytes to upper-case hex text without separators.</summary>
        public static string FromByteArray(byte[] bytes)
        {
            StringBuilder text = new StringBuilder(bytes.Length * 2);
            foreach (byte b in bytes) text.Append(b.ToString("X2"));
            return text.ToString();
        }
    }

    public static class ASCII
    {
        public static byte[] ToByteArray(string text)
        {
            return Encoding.ASCII.GetBytes(text);
        }
    }
}
