using System.Text;

namespace WelveDor;

/// <summary>
/// One shareable string carrying everything a join needs: which Steam account hosts and
/// which session byte to use.
/// </summary>
internal static class JoinCode
{
    public const int Length = 8;

    private const string Alphabet = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"; // no I, O, 0, 1
    /// <summary>
    /// Fixed XOR mask, so neighbouring account ids do not give codes that look alike.
    /// </summary>
    private const ulong Mask = 711_950_999_163ul;

    // 32 bits of account and 8 bits of session.

    public static string Encode(uint account, byte session)
    {
        ulong value = ((ulong)account << 8) | session;
        value ^= Mask;
        // Session times 0x101010101 copies the byte into each higher byte; the mask keeps it out
        // of the low byte, so decode can read the session before undoing this step.
        value ^= (session * 4_311_810_305ul) & 0xFF_FFFF_FF00ul; // spread the session byte upwards

        var sb = new char[Length];
        // 8 base-32 digits hold 40 bits, exactly the 32-bit account and 8-bit session, most
        // significant first.
        for (int i = Length - 1; i >= 0; i--)
        {
            sb[i] = Alphabet[(int)(value % 32)];
            value /= 32;
        }
        return new string(sb);
    }

    public static bool TryDecode(string code, out uint account, out byte session)
    {
        account = 0;
        session = 0;

        code = Clean(code);
        if (code.Length != Length)
        {
            return false;
        }

        ulong value = 0;
        foreach (char c in code)
        {
            // Clean leaves only alphabet characters, so IndexOf never returns -1 here.
            value = value * 32 + (ulong)Alphabet.IndexOf(c);
        }
        value ^= Mask;
        session = (byte)value;
        value ^= (session * 4_311_810_305ul) & 0xFF_FFFF_FF00ul;
        account = (uint)(value >> 8);
        // Account 0 is rejected, so a code must name some real account to decode.
        return account != 0;
    }

    public static bool IsValid(string code)
    {
        return TryDecode(code, out _, out _);
    }

    /// <summary>Uppercase, letters and digits only, so a pasted code can have anything in it.</summary>
    public static string Clean(string s)
    {
        if (string.IsNullOrEmpty(s))
        {
            return "";
        }
        var sb = new StringBuilder();
        foreach (char c in s.ToUpperInvariant())
        {
            // Removes spaces, dashes and the lookalikes I, O, 0 and 1, none of which are in the
            // alphabet.
            if (Alphabet.IndexOf(c) >= 0)
            {
                sb.Append(c);
            }
        }
        return sb.ToString();
    }
}
