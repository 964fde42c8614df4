namespace MSExchangeLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The managed face of _IButtonBarEvents. A handler added here goes to the event provider,
    /// which advises a sink on the source's connection point.
    /// </summary>
    [ComEventInterface(typeof(_IButtonBarEvents), typeof(_IButtonBarEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IButtonBarEvents_Event
    {
        event _IButtonBarEvents_OnClickEventHandler OnClick;
    }
}
