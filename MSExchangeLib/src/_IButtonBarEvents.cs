/*
 * Dispatch-only source interface whose OnClick, DispId 1, the COM object calls with the clicked
 * button's id as an int.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("B614696F-32C3-48EB-AFAF-E10625CA1CF4"), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _IButtonBarEvents
    {
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        void OnClick(int ButtonId);
    }
}
