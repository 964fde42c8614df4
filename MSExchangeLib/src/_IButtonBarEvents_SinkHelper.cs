/*
 * Sink advised on the button bar's connection point; each OnClick forwards the button id to its
 * stored delegate and is ignored when none is set.
 */
namespace MSExchangeLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _IButtonBarEvents_SinkHelper : _IButtonBarEvents
    {
        /// <summary>
        /// Advise cookie, used when this sink is unadvised.
        /// </summary>
        public int m_dwCookie = 0;
        public _IButtonBarEvents_OnClickEventHandler m_OnClickDelegate = null;

        internal _IButtonBarEvents_SinkHelper()
        {
        }

        public void OnClick(int ButtonId)
        {
            if (this.m_OnClickDelegate != null)
            {
                this.m_OnClickDelegate(ButtonId);
            }
        }
    }
}
