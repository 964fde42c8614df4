/*
 * Turns OnClick subscriptions into COM connection-point advisories on the object given to the
 * constructor. Each added handler gets its own sink, advised separately and listed with its cookie
 * so a removal can unadvise exactly one. The connection point is fetched on the first add and
 * released with the last sink. Add and remove both lock the provider instance.
 */
namespace MSExchangeLib
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    internal sealed partial class _IButtonBarEvents_EventProvider : _IButtonBarEvents_Event, IDisposable
    {
        /// <summary>
        /// Advised sinks, one per added handler; null before the first add and after the last
        /// removal.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint = null;
        private IConnectionPointContainer m_ConnectionPointContainer;

        public _IButtonBarEvents_EventProvider(object container)
        {
            // Throws InvalidCastException if the object does not implement
            // IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) container;
        }

        public event _IButtonBarEvents_OnClickEventHandler OnClick
        {
            add
            {
                Monitor.Enter(this);
                try
                {
                    // Null means no point is held yet or the last handler was removed, so Init
                    // fetches it and a fresh list.
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IButtonBarEvents_SinkHelper sink = new _IButtonBarEvents_SinkHelper();
                    int pdwCookie = 0;
                    // Advise runs before the delegate is stored; a click arriving in between meets
                    // the sink's null check and is dropped.
                    this.m_ConnectionPoint.Advise(sink, out pdwCookie);
                    sink.m_dwCookie = pdwCookie;
                    sink.m_OnClickDelegate = value;
                    this.m_aEventSinkHelpers.Add(sink);
                }
                finally
                {
                    Monitor.Exit(this);
                }
            }
            remove
            {
                Monitor.Enter(this);
                try
                {
                    // A null list means nothing is subscribed, so removal does nothing.
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        if (0 < count)
                        {
                            while (true)
                            {
                                _IButtonBarEvents_SinkHelper helper = (_IButtonBarEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                                // Takes the first sink whose delegate equals value; adding one
                                // handler twice makes two sinks, and each remove takes out one.
                                if ((helper.m_OnClickDelegate != null) && helper.m_OnClickDelegate.Equals(value))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // count was read before RemoveAt, so 1 means the last sink.
                                    // With handlers A and B, removing A sees count 2 and keeps the
                                    // point; removing B sees 1 and releases it.
                                    if (count <= 1)
                                    {
                                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                                // No sink matched: the loop ends with nothing changed.
                                if (++index >= count)
                                {
                                    break;
                                }
                            }
                        }
                    }
                }
                finally
                {
                    Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Only suppresses finalization; the sink list and connection point are left as they are.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }

        private void Init()
        {
            Guid gCOMInterfaceGUID = new Guid(new byte[] { 
                0x6f, 0x69, 20, 0xb6, 0xc3, 50, 0xeb, 0x48, 0xaf, 0xaf, 0xe1, 6, 0x25, 0xca, 0x1c, 0xf4
             });
            IConnectionPoint ppCP = null;
            // The point found for this interface id becomes the target of every later Advise and
            // Unadvise.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref gCOMInterfaceGUID, out ppCP);
            this.m_ConnectionPoint = (IConnectionPoint) ppCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }
    }
}
