/*
 * Connects managed OnChange handlers to a COM source object's connection point. The constructor
 * keeps the source as a connection point container, and the first add looks up the connection
 * point. Each add advises a new sink helper that carries the handler and its cookie. Removing a
 * handler unadvises its helper by that cookie. Removing the last handler releases the connection
 * point, so a later add starts over. Adds and removes run under a lock on this instance.
 */
namespace MSExchangeLib
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    //========================================================================
    // Event provider proxy class
    //
    // If a client wants to handle events, it is supposed to call the
    // corresponding add_xxx function on this class, where  xxx is the event
    // name it wants to handle. In that function it should pass a delegate
    // for its handler. This way the client can be notified
    // of events happening on the managed wrapper object passed out.

    internal sealed partial class _IAudioNotesEvents_EventProvider : _IAudioNotesEvents_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per added handler, in add order. It is null until the first add
        /// and again after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            IConnectionPoint pICP = null;
            // The interface identifier passed to FindConnectionPoint, built from fixed bytes.
            Guid tmp = new Guid(new byte[] { 176, 66, 230, 207, 8, 252, 135, 78, 155, 40, 114, 61, 19, 253, 174, 167 });
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pICP);
            this.m_ConnectionPoint = pICP;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void add_OnChange(_IAudioNotesEvents_OnChangeEventHandler handler)
        {
            // Locking this makes Init run once and keeps the list and connection point changing
            // together.
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }

                _IAudioNotesEvents_SinkHelper _IAudioNotesEvents_SinkHelper = new _IAudioNotesEvents_SinkHelper();
                int pdwCookie = 0;
                // The cookie from Advise is stored on the helper, because Unadvise needs it in
                // remove_OnChange.
                this.m_ConnectionPoint.Advise(_IAudioNotesEvents_SinkHelper, out pdwCookie);
                _IAudioNotesEvents_SinkHelper.m_dwCookie = pdwCookie;
                _IAudioNotesEvents_SinkHelper.m_OnChangeDelegate = handler;
                this.m_aEventSinkHelpers.Add(_IAudioNotesEvents_SinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public void remove_OnChange(_IAudioNotesEvents_OnChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    // The count is taken before removal, so count <= 1 means the helper just
                    // removed was the last; one add followed by one remove gives count 1.
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IAudioNotesEvents_SinkHelper _IAudioNotesEvents_SinkHelper = (_IAudioNotesEvents_SinkHelper)m_aEventSinkHelpers[i];
                        // Only the first matching helper is removed, so a handler added twice
                        // needs two removes.
                        if ((_IAudioNotesEvents_SinkHelper.m_OnChangeDelegate != null) && (_IAudioNotesEvents_SinkHelper.m_OnChangeDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(_IAudioNotesEvents_SinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                // Nulling these fields makes the next add call Init again.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public _IAudioNotesEvents_EventProvider(object pUnkSource)
        {
            // The cast throws if the source is not an IConnectionPointContainer; no lookup happens
            // until the first add.
            this.m_ConnectionPointContainer = (IConnectionPointContainer)pUnkSource;
        }

        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }
}
