/*
 * Same names and values as BUTTON_ID, so casts between them keep meaning.
 */
namespace MSExchangeLib
{
    public enum __MIDL___MIDL_itf_umoutlookaddin_0000_0002
    {
        PlayButtonId = 0,
        PlayOnPhoneButtonId = 1,
        EditNotesButtonId = 2
    }
}
