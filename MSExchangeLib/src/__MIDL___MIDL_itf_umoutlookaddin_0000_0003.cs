/*
 * Same names and values as PLAY_ITEM_TYPE, so casts keep each member.
 */
namespace MSExchangeLib
{
    public enum __MIDL___MIDL_itf_umoutlookaddin_0000_0003
    {
        MailItemType = 0,
        NormalGreetingType = 1,
        OofGreetingType = 2
    }
}
