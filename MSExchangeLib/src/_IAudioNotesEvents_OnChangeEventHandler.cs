/*
 * Argument-less handler signature for OnChange, hidden from COM.
 */
namespace MSExchangeLib
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _IAudioNotesEvents_OnChangeEventHandler();
}
