/*
 * Vtable-only COM interface for a play-on-phone dialog. PlayOnPhone passes the item kind plus the
 * entry id, subject and sent lines as BSTRs. IsVisible reports through a by-reference int rather
 * than a return value. Close takes no arguments.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("6EBD41F8-20FA-4520-9DD4-72B92B4E03C6")]
    public interface IPlayOnPhoneDlg
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PlayOnPhone([In, ComAliasName("MSExchangeLib.PLAY_ITEM_TYPE")] PLAY_ITEM_TYPE PlayItemType, [MarshalAs(UnmanagedType.BStr), In] string pEntryId, [MarshalAs(UnmanagedType.BStr), In] string pSubjectLine, [MarshalAs(UnmanagedType.BStr), In] string pSentLine);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void IsVisible(ref int pb);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Close();
    }
}
