namespace MSExchangeLib
{
    internal sealed partial class _IAudioNotesEvents_EventProvider
    {
        /// <summary>
        /// The event of _IAudioNotesEvents_Event, on the add_ and remove_ methods above.
        /// </summary>
        event _IAudioNotesEvents_OnChangeEventHandler _IAudioNotesEvents_Event.OnChange
        {
            add { this.add_OnChange(value); }
            remove { this.remove_OnChange(value); }
        }
    }
}
