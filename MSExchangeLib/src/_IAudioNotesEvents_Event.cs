namespace MSExchangeLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The managed face of _IAudioNotesEvents. A handler added here goes to the event provider,
    /// which advises a sink on the source's connection point.
    /// </summary>
    [ComEventInterface(typeof(_IAudioNotesEvents), typeof(_IAudioNotesEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IAudioNotesEvents_Event
    {
        event _IAudioNotesEvents_OnChangeEventHandler OnChange;
    }
}
