/*
 * Creatable COM class behind IFormRegionContext. InitializeFormRegion receives the form region as
 * an IDispatch object, and the other five methods take no arguments and return nothing, so all
 * their work happens inside the COM object.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), ComConversionLoss, Guid("ECF44975-786E-462F-B02A-CBCCB1A2C4A2")]
    public class FormRegionContextClass : IFormRegionContext, FormRegionContext
    {
        /// <summary>
        /// Members here are out of DispId order; calls made through IFormRegionContext use that
        /// interface's layout and DispIds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        public virtual extern void InitializeFormRegion([In, MarshalAs(UnmanagedType.IDispatch)] object pFormRegion);
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void EditNotes();
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetNotesFocus();
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void PlayMessageOnPhone();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        public virtual extern void PlayAudioAttachments();
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Unsubscribe();
    }
}
