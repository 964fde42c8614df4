/*
 * Holds one managed string and gives code that works with 8-bit character pointers a set of string
 * operations. It builds text from managed strings, integers, rounded doubles, other gtString
 * values or zero-terminated SByte buffers, joining up to three parts and reading null parts as
 * empty. It also parses numbers, takes substrings, compares and searches without regard to case,
 * and copies the text out to unmanaged buffers. The text lives in m_pString. CharString builds a
 * zero-terminated byte copy in m_char_string on first use, and every constructor resets that
 * pointer to null. Several lengths and indexes pass through Int16 casts, and characters are cut to
 * 8 bits whenever they go out as SByte.
 */
namespace GpsViewNET
{
using System;
using System.Globalization;
using System.Runtime.InteropServices;

internal unsafe class gtString : gtObject
{

    public gtString(System.String a) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            // The reference is stored as given, with no copy and no null replacement.
            m_pString = a;
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    public gtString(System.Int32 v) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            System.Int32 a = v;
            // The value is formatted with the current culture; for example, 42 becomes "42".
            m_pString = a.ToString();
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    /// <summary>
    /// Decimals is clamped to 15, the upper limit Math.Round accepts; a negative value keeps full
    /// precision. For example, 3.14159 with 2 gives 3.14. ToString follows the current culture.
    /// </summary>
    public gtString(System.Double v, System.Int32 decimals) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            if (decimals >= 16)
                decimals = 15;

            double dd = v;
            // A negative decimals value skips rounding entirely; for example, 2.675 with -1 keeps
            // every digit that ToString prints.
            if (decimals >= 0)
                dd = System.Math.Round(v, decimals);

            System.Double a = dd;
            m_pString = a.ToString();
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    public gtString(gtString a, gtString b, gtString c) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            // Concatenates a, b and c in that order; a null part adds nothing, so (null, "ab",
            // "c") gives "abc".
            m_create(a, b, c);
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    public gtString(gtString a, gtString b) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            System.String str1, str0;
            if (a != null)
                str0 = a.m_pString;
            else
                str0 = String.Empty;

            if (b != null)
                str1 = b.m_pString;
            else
                str1 = String.Empty;

            System.String str2 = String.Empty;
            m_pString = str0 + str1 + str2;

            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    public gtString(gtString a) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            System.String str0;
            // Copies a's text, or makes an empty string when a is null, so m_pString is never null
            // after this constructor.
            if (a != null)
                str0 = a.m_pString;
            else
                str0 = String.Empty;

            System.String str1 = string.Empty;
            System.String str2;
            str2 = String.Empty;
            m_pString = str0 + str1 + str2;

            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    public gtString(System.SByte* a, System.SByte* b, System.SByte* c) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            // The pointer form of the three-part join: each non-null pointer is read as a
            // zero-terminated string and a null one counts as empty.
            m_create(a, b, c);
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    public gtString(System.SByte* a, System.SByte* b) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            String str0, str1;
            // A null pointer gives an empty part instead of being dereferenced.
            if (a != null)
                str0 = new String(a);
            else
                str0 = String.Empty;

            if (b != null)
                str1 = new String(b);
            else
                str1 = String.Empty;

            System.String str2 = String.Empty;
            m_pString = str0 + str1 + str2;

            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    public gtString(System.SByte* a) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            String str0;
            if (a != null)
                str0 = new String(a);
            else
                str0 = String.Empty;

            System.String str1 = string.Empty;
            System.String str2;
            str2 = String.Empty;
            m_pString = str0 + str1 + str2;

            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }

    public gtString(System.SByte* data, System.Int32 len) : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_char_string = null;
            // Reads exactly len bytes from data without looking for a terminator, so embedded zero
            // bytes become part of the string; a len of 0 gives an empty string.
            m_pString = new System.String(data, 0, len);
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    /// <summary>
    /// Always parses with the en-US number format (LCID 1033), so "1.5" reads as 1.5 whatever the
    /// thread culture. An empty or unparsable string gives 0.
    /// </summary>
    public System.Double ToDouble()
    {
        if (m_pString.Length != 0)
        {
            try
            {
                NumberFormatInfo nfi = new CultureInfo(1033).NumberFormat;
                // NumberStyles.Float accepts surrounding white space, a leading sign, a decimal
                // point and an exponent, but no group separator, so "1e3" gives 1000 while "1,000"
                // fails and falls through to 0.
                return System.Double.Parse(m_pString, NumberStyles.Float, nfi);
            }
            catch (System.Exception)
            {
            }
        }
        return 0;
    }


    public System.Int16 ToShort()
    {
        // The result is cut to 16 bits. For example, "70000" gives 70000 from ToInt, which becomes
        // 4464 after the cast.
        return (System.Int16)ToInt();
    }


    /// <summary>
    /// Reads leading decimal digits only and stops at the first non-digit, so "42km" gives 42. A
    /// sign is not accepted, so "-5" gives 0, and an empty string gives 0. Overflow wraps silently.
    /// </summary>
    public System.Int32 ToInt()
    {
        System.Int32 iPos, slen;
        System.Int32 ret = 0;
        slen = (System.Int16)m_pString.Length;
        if (slen != 0)
        {
            iPos = 0;
            if (0 < slen)
            {
                do
                {
                    // Each character is cut to 8 bits before it is tested, and an index outside
                    // the string would read as 0, which ends the loop.
                    System.SByte b = 0;
                    if (iPos < (System.Int16)m_pString.Length && iPos >= 0)
                        b = (System.SByte)m_pString[iPos];
                    System.Char c = (System.Char)b;
                    // The unsigned cast folds both bounds into one test: characters below '0' wrap
                    // to large values and fail along with those above '9'.
                    if ((System.UInt16)(c - '0') > 9u)
                        break;
                    // Accumulates decimal digits. For "42km" the value goes 4, then 42, and the
                    // loop stops at 'k'.
                    ret = c + ret * 10 - (System.Int32)'0';

                    ++iPos;
                }
                while (iPos < slen);
            }
        }
        return ret;
    }


    public System.Int16 Len()
    {
        // The length is returned as Int16.
        return (System.Int16)m_pString.Length;
    }


    /// <summary>
    /// A len of 0 means the rest of the string. An out-of-range index or length returns null rather
    /// than throwing.
    /// </summary>
    public gtString Mid(System.Int16 inx, System.Int16 len)
    {
        try
        {
            // For example, "abcdef" with inx 2 gives "cdef" when len is 0 and "cde" when len is 3.
            if (len == 0)
                return new gtString(m_pString.Substring((int)inx));
            else
                return new gtString(m_pString.Substring((int)inx, (int)len));
        }
        catch (System.Exception)
        {
        }
        return null;
    }


    public gtString Mid(System.Int16 inx)
    {
        // Same as Mid with len 0: the rest of the string from inx.
        return Mid(inx, ((System.Int16)(0)));
    }


    public System.SByte GetChar(System.Int32 inx)
    {
        System.SByte c = 0;
        // An index outside the string returns 0 rather than throwing; an index inside it returns
        // that character cut to 8 bits.
        if (inx < (System.Int16)m_pString.Length && inx >= 0)
            c = (System.SByte)m_pString[inx];

        return c;
    }


    /// <summary>
    /// Writes at most len-1 characters plus a terminating zero, so len must be at least 1. For
    /// example, "abcd" with len 3 writes 'a','b',0. Characters are truncated to 8 bits.
    /// </summary>
    public unsafe void CopyToArray(System.SByte* dest, System.Int32 len)
    {
        int i;
        int stringlen = m_pString.Length;
        if (stringlen >= len)
            stringlen = len - 1;
        // The terminator sits at the clamped length, so a short string such as "ab" with len 10
        // writes 'a', 'b' and then 0 at index 2.
        dest[stringlen] = 0;
        i = 0;
        if (0 < stringlen)
        {
            do
            {
                dest[i] = (i < (System.Int16)m_pString.Length && i >= 0) ? (System.SByte)m_pString[i] : (System.SByte)0;
                ++i;
            }
            while (i < stringlen);
        }
    }


    /// <summary>
    /// Builds the unmanaged zero-terminated copy once and caches it; later changes to m_pString are
    /// not reflected. Lengths are cast to Int16, so strings over 32767 characters are mishandled.
    /// </summary>
    public unsafe System.SByte* CharString()
    {
        int i;
        if (m_char_string == null)
        {
            System.Int32 strln = (System.Int16)m_pString.Length;
            // Allocates one byte more than the character count to hold the terminating zero.
            m_char_string = (System.SByte*)Module1.@new((System.UInt32)(strln + 1));

            m_char_string[strln] = 0;
            i = 0;
            if (0 < strln)
            {
                do
                {
                    // Each character keeps only its low 8 bits in the byte copy.
                    m_char_string[i] = (System.SByte)m_pString[i];
                    ++i;
                }
                while (i < strln);
            }
        }
        return m_char_string;
    }



    /// <summary>
    /// All Compare overloads ignore case and use the current culture. The len overloads compare at
    /// most len characters starting at inx in this string.
    /// </summary>
    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public System.Boolean Compare(gtString source, System.Int32 len, System.Int32 inx)
    {
        // The comparison reads up to len characters from each side. For example, "xxHELLO"
        // compared with "hello", len 5 and inx 2 is true.
        return String.Compare(m_pString, inx, source.m_pString, 0, len, true) == 0;
    }


    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public System.Boolean Compare(gtString source, System.Int32 len)
    {
        return String.Compare(m_pString, 0, source.m_pString, 0, len, true) == 0;
    }


    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public System.Boolean Compare(gtString a)
    {
        // Compares the whole strings: "Abc" and "aBC" are equal, while "abc" and "abcd" are not.
        return String.Compare(m_pString, a.m_pString, true) == 0;
    }


    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public unsafe System.Boolean Compare(System.SByte* source, System.Int32 len, System.Int32 inx)
    {
        // The pointer is first turned into a managed string by reading up to its zero terminator.
        String strSource = new String(source);
        return String.Compare(m_pString, inx, strSource, 0, len, true) == 0;
    }


    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public unsafe System.Boolean Compare(System.SByte* source, System.Int32 len)
    {
        String strSource = new String(source);
        return String.Compare(m_pString, 0, strSource, 0, len, true) == 0;
    }


    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public unsafe System.Boolean Compare(System.SByte* a)
    {
        String a_ = new String(a);
        return String.Compare(m_pString, a_, true) == 0;
    }


    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public static System.Boolean IsLetter(System.SByte c)
    {
        // The unsigned subtraction folds both range bounds into a single test: characters below
        // 'a' wrap to large values. Only ASCII letters count.
        return ((uint)c - 'a' <= 25u || (uint)c - 'A' <= 25u) ? true : false;
    }


    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public static System.Boolean IsDigit(System.SByte c)
    {
        // The same unsigned trick as in IsLetter; a negative SByte, meaning a byte above 127,
        // turns into a huge uint and never counts as a digit.
        return ((uint)c - '0' <= 9u) ? true : false;
    }


    [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public static System.Boolean IsHexDigit(System.SByte c)
    {
        // Accepts '0' to '9', 'a' to 'f' and 'A' to 'F', so 'g' and negative bytes give false.
        return ((((uint)c - '0' <= 9u) || ('a' <= c && c <= 'f') || ('A' <= c && c <= 'F')) ? true : false);
    }


    public System.String TString()
    {
        // Returns the stored reference itself, the same string that NETGetString returns.
        return m_pString;
    }


    public System.String NETGetString()
    {
        return m_pString;
    }


    /// <summary>
    /// Case-insensitive forward search from inx. Returns -1 for a null target, a negative inx, or
    /// no match. An empty target matches at inx when inx is within the string.
    /// </summary>
    public System.Int32 InStr(gtString target, System.Int32 inx)
    {
        int stop;
        short len;
        short targetLength;

        if (target == null || inx < 0)
            return -1;

        targetLength = (short)target.m_pString.Length;
        int res = -1;
        // stop is the last index at which the target still fits. For "abcabc" and "CA", stop is 4,
        // and a search from 0 fails at 0 and 1 and then matches at 2.
        stop = (short)m_pString.Length - targetLength;
        if (inx <= stop)
        {
            do
            {
                len = (short)target.m_pString.Length;
                if (String.Compare(m_pString, inx, target.m_pString, 0, len, true) == 0)
                {
                    res = inx;
                    break;
                }
                ++inx;
            }
            while (inx <= stop);
        }

        return res;
    }


    /// <summary>
    /// The temporary wrapper is released and finalised here so its cached unmanaged buffer does not
    /// wait for garbage collection.
    /// </summary>
    public unsafe System.Int32 InStr(System.SByte* target, System.Int32 inx)
    {
        gtString pTarget = new gtString(target);
        System.Int32 res;
        res = InStr(pTarget, inx);
        // Releases the reference held by the temporary wrapper and finalises it when the count
        // reaches zero; nothing is released once runtime shutdown has started.
        if (pTarget != null && !System.Environment.HasShutdownStarted && pTarget.ReleaseObject() == 0)
        {
            System.GC.SuppressFinalize(pTarget);
            pTarget.Finalize();
        }
        return res;
    }


    /// <summary>
    /// Searches backward. An inx of -1, or one past the last possible start, begins at the last
    /// position where the target fits. Returns -1 for no match or an inx outside -1..Length.
    /// </summary>
    public System.Int32 InStrRev(gtString target, System.Int32 inx)
    {
        System.Int32 len;

        if (target == null)
            return -1;

        if (target != null)
            len = (System.Int16)target.m_pString.Length;
        else
            len = 0;

        System.Int32 res = -1;
        if (inx >= -1 && inx <= m_pString.Length)
        {
            // For "abcabc" and "BC" with inx -1, the start moves to 4, which already matches, so
            // the result is 4; with inx 3 the search checks 3 and then matches at 1.
            if (inx == -1 || inx > m_pString.Length - len)
                inx = m_pString.Length - len;

            // A target longer than the string makes the start negative, so no position is tried
            // and the result stays -1.
            if (inx >= 0)
            {
                do
                {
                    if (String.Compare(m_pString, inx, target.m_pString, 0, len, true) == 0)
                    {
                        res = inx;
                        break;
                    }
                    --inx;
                }
                while (inx >= 0);
            }
        }
        return res;
    }


    public unsafe System.Int32 InStrRev(System.SByte* target, System.Int32 inx)
    {
        gtString pTarget = new gtString(target);
        System.Int32 res = InStrRev(pTarget, inx);
        if (pTarget != null && !System.Environment.HasShutdownStarted && pTarget.ReleaseObject() == 0)
        {
            System.GC.SuppressFinalize(pTarget);
            pTarget.Finalize();
        }
        return res;
    }


    /// <summary>
    /// Shared by the three-part gtString constructor; the parts are joined in order, with null read
    /// as empty.
    /// </summary>
    void m_create(gtString a, gtString b, gtString c)
    {
        System.String str0, str1, str2;
        if (a != null)
            str0 = a.m_pString;
        else
            str0 = String.Empty;

        if (b != null)
            str1 = b.m_pString;
        else
            str1 = String.Empty;

        if (c != null)
            str2 = c.m_pString;
        else
            str2 = String.Empty;

        m_pString = str0 + str1 + str2;
    }


    /// <summary>
    /// Each non-null pointer is read up to its zero terminator; a null one adds nothing.
    /// </summary>
    void m_create(System.SByte* a, System.SByte* b, System.SByte* c)
    {
        String str0, str1, str2;
        if (a != null)
            str0 = new String(a);
        else
            str0 = String.Empty;

        if (b != null)
            str1 = new String(b);
        else
            str1 = String.Empty;
        if (c != null)
            str2 = new String(c);
        else
            str2 = String.Empty;

        m_pString = str0 + str1 + str2;
    }


    unsafe void m_init()
    {
        m_char_string = null;
    }
    public void Destroy()
    {
        System.GC.SuppressFinalize(this);
        // Finalisation is suppressed and the finaliser then runs directly, so the object is torn
        // down now instead of at collection.
        Finalize();
    }

    /// <summary>
    /// The managed text that every read, compare and search uses.
    /// </summary>
    System.String m_pString;
    /// <summary>
    /// The cached unmanaged zero-terminated copy; it stays null until CharString first builds it.
    /// </summary>
    System.SByte* m_char_string;
} // gtString
} // GpsViewNET
