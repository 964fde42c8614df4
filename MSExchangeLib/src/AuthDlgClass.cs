/*
 * Creatable COM class with one method: Authenticate sends a server name in and gets a user name
 * and password back as out BSTRs, which are converted to managed strings.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("26449CB6-4843-42AA-B6A2-9930889C99F5"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class AuthDlgClass : IAuthDlg, AuthDlg
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Authenticate([In, MarshalAs(UnmanagedType.BStr)] string ServerName, [MarshalAs(UnmanagedType.BStr)] out string pUserName, [MarshalAs(UnmanagedType.BStr)] out string pPassword);
    }
}
