/*
 * Click handler signature; ButtonId carries a BUTTON_ID value as an int.
 */
namespace MSExchangeLib
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _IButtonBarEvents_OnClickEventHandler(int ButtonId);
}
