/*
 * Wrapper for a creatable COM class: each SetFocusOnNotes call goes straight to the COM object,
 * and OnChange handlers attach through the _IAudioNotesEvents source interface.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("391F49FE-ACAB-4430-AE6B-C1D6A8AE8B40"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComSourceInterfaces("MSExchangeLib._IAudioNotesEvents\0\0")]
    public class AudioNotesClass : IAudioNotes, AudioNotes, _IAudioNotesEvents_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        public virtual extern void SetFocusOnNotes();

        /// <summary>
        /// Handlers take no arguments, so they learn only that a change happened.
        /// </summary>
        public virtual extern event _IAudioNotesEvents_OnChangeEventHandler OnChange;
    }
}
