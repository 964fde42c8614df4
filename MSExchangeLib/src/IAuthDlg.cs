/*
 * Vtable-only COM interface, based on IUnknown without IDispatch. Authenticate sends a server name
 * and gets back a user name and password as BSTRs.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("1AAAD041-B805-41A9-B85E-80BF831ECA26"), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IAuthDlg
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Authenticate([In, MarshalAs(UnmanagedType.BStr)] string ServerName, [MarshalAs(UnmanagedType.BStr)] out string pUserName, [MarshalAs(UnmanagedType.BStr)] out string pPassword);
    }
}
