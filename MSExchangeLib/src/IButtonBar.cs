/*
 * Dual COM interface for per-button settings. Both methods take a BUTTON_ID, which crosses to the
 * COM object as its integer value, so any int held in the enum passes through unchecked.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("C3691D6C-A96D-48BE-8A62-192A3D34BAF0"), ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IButtonBar
    {
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        void SetButtonLabel([In, ComAliasName("MSExchangeLib.BUTTON_ID")] BUTTON_ID ButtonId, [In, MarshalAs(UnmanagedType.BStr)] string pButtonLabel);
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        void SetButtonDisabled([In, ComAliasName("MSExchangeLib.BUTTON_ID")] BUTTON_ID ButtonId, [In] bool bDisabled);
    }
}
