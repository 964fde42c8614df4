/*
 * Dispatch-only source interface the COM object calls to raise OnChange; sinks implement it and
 * receive DispId 1 with no arguments.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("CFE642B0-FC08-4E87-9B28-723D13FDAEA7"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _IAudioNotesEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        void OnChange();
    }
}
