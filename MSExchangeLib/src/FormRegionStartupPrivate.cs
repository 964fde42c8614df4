/*
 * Dual COM interface, callable through its vtable or through IDispatch by DispId. DispIds 1 to 9
 * are ribbon callbacks that receive the ribbon or a ribbon control as an IDispatch object. They
 * either return an image, label, supertip, visibility or enabled flag, or perform an action. The
 * two high DispIds supply form-region storage and a hook that runs before a form region is shown.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("00063059-0000-0000-C000-000000000046"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface FormRegionStartupPrivate
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        void Ribbon_OnLoad([In, MarshalAs(UnmanagedType.IDispatch)] object ribbon);
        /// <summary>
        /// The image comes back as an IDispatch object, not as a managed bitmap type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Ribbon_GetImage([In, MarshalAs(UnmanagedType.IDispatch)] object pControl);
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        void Ribbon_DoAction([In, MarshalAs(UnmanagedType.IDispatch)] object pControl);
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Ribbon_GetLabel([In, MarshalAs(UnmanagedType.IDispatch)] object pControl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Ribbon_GetSupertip([In, MarshalAs(UnmanagedType.IDispatch)] object pControl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        bool Ribbon_GetVisible([In, MarshalAs(UnmanagedType.IDispatch)] object pControl);
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall)]
        bool Ribbon_GetEnabled([In, MarshalAs(UnmanagedType.IDispatch)] object pControl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        void PlayAttachment_Action([In, MarshalAs(UnmanagedType.IDispatch)] object pControl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        void PlayOnPhone_Action([In, MarshalAs(UnmanagedType.IDispatch)] object pControl);
        /// <summary>
        /// The result is marshaled as a VARIANT, so it arrives as whatever boxed value or COM
        /// object the callee stored in it; LCID, mode and size go across as plain ints.
        /// </summary>
        [DispId(64310), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFormRegionStorage([In, MarshalAs(UnmanagedType.BStr)] string FormRegionName, [In, MarshalAs(UnmanagedType.IDispatch)] object Item, [In] int LCID, [In] int FormRegionMode, [In] int FormRegionSize);
        [DispId(64317), MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeFormRegionShow([In, MarshalAs(UnmanagedType.IDispatch)] object FormRegion);
    }
}
