/*
 * Creatable COM class implementing IPlayOnPhoneDlg; each extern call goes straight to the COM
 * object. new PlayOnPhoneDlg() creates an instance of this class.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("D50FED35-0A08-4B17-B3E0-A8DD0EDE375D"), ClassInterface(ClassInterfaceType.None)]
    public class PlayOnPhoneDlgClass : IPlayOnPhoneDlg, PlayOnPhoneDlg
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void PlayOnPhone([In, ComAliasName("MSExchangeLib.PLAY_ITEM_TYPE")] PLAY_ITEM_TYPE PlayItemType, [In, MarshalAs(UnmanagedType.BStr)] string pEntryId, [In, MarshalAs(UnmanagedType.BStr)] string pSubjectLine, [MarshalAs(UnmanagedType.BStr), In] string pSentLine);
        /// <summary>
        /// pb is passed by ref, so the caller's int must be assigned before the call, and the
        /// result is read back from it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void IsVisible(ref int pb);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Close();
    }
}
