/*
 * Kind of item given to PlayOnPhone: a mail item or one of two greetings.
 */
namespace MSExchangeLib
{
    public enum PLAY_ITEM_TYPE
    {
        MailItemType = 0,
        NormalGreetingType = 1,
        OofGreetingType = 2
    }
}
