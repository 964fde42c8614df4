/*
 * Dual, non-extensible COM interface with one method; AudioNotesClass declares the same DispId 3
 * for SetFocusOnNotes.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("0D2E8C70-528A-4C40-91C5-B2EFF689E650")]
    public interface IAudioNotes
    {
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        void SetFocusOnNotes();
    }
}
