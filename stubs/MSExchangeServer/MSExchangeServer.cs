// Plain stand-in of the voice-mail add-in's COM server (a Windows host that can't be had under Mono).
// Its objects implement MSExchangeLib's interfaces; each call is written to Calls, and the events go out
// through the connection points that MSExchangeLib's event providers ask for, as from a COM source.
namespace MSExchangeServer
{
    using System;
    using System.Collections.Generic;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using MSExchangeLib;

    public static class Server
    {
        public static readonly List<string> Calls = new List<string>();

        internal static void Call(string what)
        {
            Calls.Add(what);
        }
    }

    /// <summary>One outgoing interface: the sinks advised on it, by cookie.</summary>
    public class ConnectionPoint : IConnectionPoint
    {
        private readonly Guid m_iid;
        private readonly IConnectionPointContainer m_container;
        internal readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
        private int m_lastCookie;

        internal ConnectionPoint(Guid iid, IConnectionPointContainer container)
        {
            m_iid = iid;
            m_container = container;
        }

        public void GetConnectionInterface(out Guid pIID) { pIID = m_iid; }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = m_container; }

        /// <summary>
        /// Any object is accepted as a sink here. A COM connection point instead queries the sink
        /// for its outgoing interface and refuses it with CONNECT_E_CANNOTCONNECT. A wrong sink
        /// therefore fails only later, when Raise casts it.
        /// </summary>
        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++m_lastCookie;
            Sinks.Add(pdwCookie, pUnkSink);
        }

        /// <summary>
        /// An unknown cookie is silently ignored here, whereas a COM connection point returns
        /// CONNECT_E_NOCONNECTION for it.
        /// </summary>
        public void Unadvise(int dwCookie) { Sinks.Remove(dwCookie); }

        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }
    }

    /// <summary>A source of events: a connection point per outgoing interface, and the event provider
    /// that the interop attribute of its event interface names, as the runtime makes one for a COM object.</summary>
    public abstract class EventSource<TSource, TEvent> : IConnectionPointContainer where TEvent : class
    {
        private readonly ConnectionPoint m_point;
        protected readonly TEvent Provider;

        protected EventSource()
        {
            m_point = new ConnectionPoint(typeof(TSource).GUID, this);
            ComEventInterfaceAttribute attr = (ComEventInterfaceAttribute)typeof(TEvent).GetCustomAttributes(typeof(ComEventInterfaceAttribute), false)[0];
            Provider = (TEvent)Activator.CreateInstance(attr.EventProvider, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { this }, null);
        }

        protected void Raise(Action<TSource> fire)
        {
            foreach (object sink in new List<object>(m_point.Sinks.Values))
            {
                fire((TSource)sink);
            }
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(TSource).GUID)
            {
                throw new COMException("No such connection point", unchecked((int)0x80040200));
            }
            ppCP = m_point;
        }
    }

    public class ButtonBarServer : EventSource<_IButtonBarEvents, _IButtonBarEvents_Event>, ButtonBar
    {
        public void SetButtonLabel(BUTTON_ID ButtonId, string pButtonLabel) { Server.Call("SetButtonLabel(" + ButtonId + ", " + pButtonLabel + ")"); }

        public void SetButtonDisabled(BUTTON_ID ButtonId, bool bDisabled) { Server.Call("SetButtonDisabled(" + ButtonId + ", " + bDisabled + ")"); }

        public event _IButtonBarEvents_OnClickEventHandler OnClick
        {
            add { Provider.OnClick += value; }
            remove { Provider.OnClick -= value; }
        }

        /// <summary>The user clicks a button of the bar.</summary>
        public void Click(BUTTON_ID ButtonId) { Raise(sink => sink.OnClick((int)ButtonId)); }
    }

    public class AudioNotesServer : EventSource<_IAudioNotesEvents, _IAudioNotesEvents_Event>, AudioNotes
    {
        public string Notes = "";

        public void SetFocusOnNotes() { Server.Call("SetFocusOnNotes()"); }

        public event _IAudioNotesEvents_OnChangeEventHandler OnChange
        {
            add { Provider.OnChange += value; }
            remove { Provider.OnChange -= value; }
        }

        /// <summary>The user edits the notes.</summary>
        public void Type(string text)
        {
            Notes += text;
            Raise(sink => sink.OnChange());
        }
    }

    public class AuthDlgServer : AuthDlg
    {
        public string UserName = "", Password = "";

        public void Authenticate(string ServerName, out string pUserName, out string pPassword)
        {
            Server.Call("Authenticate(" + ServerName + ")");
            pUserName = UserName;
            pPassword = Password;
        }
    }

    public class PlayOnPhoneDlgServer : PlayOnPhoneDlg
    {
        private int m_visible;

        public void PlayOnPhone(PLAY_ITEM_TYPE PlayItemType, string pEntryId, string pSubjectLine, string pSentLine)
        {
            Server.Call("PlayOnPhone(" + PlayItemType + ", " + pEntryId + ", " + pSubjectLine + ", " + pSentLine + ")");
            m_visible = 1;
        }

        public void IsVisible(ref int pb) { pb = m_visible; }

        public void Close()
        {
            Server.Call("Close()");
            m_visible = 0;
        }
    }

    public class FormRegionContextServer : FormRegionContext
    {
        public void InitializeFormRegion(object pFormRegion) { Server.Call("InitializeFormRegion(" + pFormRegion + ")"); }

        public void Unsubscribe() { Server.Call("Unsubscribe()"); }

        public void PlayAudioAttachments() { Server.Call("PlayAudioAttachments()"); }

        public void PlayMessageOnPhone() { Server.Call("PlayMessageOnPhone()"); }

        public void EditNotes() { Server.Call("EditNotes()"); }

        public void SetNotesFocus() { Server.Call("SetNotesFocus()"); }
    }
}
