/*
 * Names the three buttons that IButtonBar methods label and disable.
 */
namespace MSExchangeLib
{
    public enum BUTTON_ID
    {
        PlayButtonId = 0,
        PlayOnPhoneButtonId = 1,
        EditNotesButtonId = 2
    }
}
