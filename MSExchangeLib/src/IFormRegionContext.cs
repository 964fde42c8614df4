/*
 * Dual COM interface for driving a form-region context. InitializeFormRegion hands over the region
 * as an IDispatch object, and five argument-less methods trigger actions inside the COM object.
 * DispIds run from 1 to 6 in declaration order here.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("A6823AD1-689E-4864-B426-95928140CE24"), ComConversionLoss]
    public interface IFormRegionContext
    {
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        void InitializeFormRegion([In, MarshalAs(UnmanagedType.IDispatch)] object pFormRegion);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        void Unsubscribe();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void PlayAudioAttachments();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void PlayMessageOnPhone();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        void EditNotes();
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall)]
        void SetNotesFocus();
    }
}
