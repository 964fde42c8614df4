/*
 * Creatable COM class for a three-button bar. Callers set each button's label and disabled state
 * by BUTTON_ID. The object reports clicks through the _IButtonBarEvents source interface.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("8627E73B-B5AA-4643-A3B0-570EDA17E3E7"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComSourceInterfaces("MSExchangeLib._IButtonBarEvents\0\0")]
    public class ButtonBarClass : IButtonBar, ButtonBar, _IButtonBarEvents_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        public virtual extern void SetButtonLabel([In, ComAliasName("MSExchangeLib.BUTTON_ID")] BUTTON_ID ButtonId, [In, MarshalAs(UnmanagedType.BStr)] string pButtonLabel);
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetButtonDisabled([In, ComAliasName("MSExchangeLib.BUTTON_ID")] BUTTON_ID ButtonId, [In] bool bDisabled);

        /// <summary>
        /// Handlers receive the button id as a plain int, so compare it with cast BUTTON_ID values,
        /// for example 1 for PlayOnPhoneButtonId.
        /// </summary>
        public virtual extern event _IButtonBarEvents_OnClickEventHandler OnClick;
    }
}
