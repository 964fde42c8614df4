/*
 * Handle record: an int context flag followed by a union of two int handle fields.
 */
namespace MSExchangeLib
{
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi, Pack=4)]
    public struct _RemotableHandle
    {
        public int fContext;
        public MSExchangeLib.__MIDL_IWinTypes_0009 u;
    }
}
