/*
 * Sink handed to the COM object's connection point; on OnChange it invokes its stored delegate, or
 * does nothing if none is stored.
 */
namespace MSExchangeLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _IAudioNotesEvents_SinkHelper : _IAudioNotesEvents
    {
        /// <summary>
        /// Cookie returned by Advise, needed for the matching Unadvise.
        /// </summary>
        public int m_dwCookie = 0;
        public _IAudioNotesEvents_OnChangeEventHandler m_OnChangeDelegate = null;

        internal _IAudioNotesEvents_SinkHelper()
        {
        }

        public void OnChange()
        {
            if (this.m_OnChangeDelegate != null)
            {
                this.m_OnChangeDelegate.Invoke();
            }
        }
    }
}
