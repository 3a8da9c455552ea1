/*
 * Lists the sync choices a User's SyncType can take; User defaults to NotRelevant.
 */
namespace braleNex.Enums
{
    public enum SyncType
    {
        Deaktiviert = 0,
        Exchange = 1,
        Tobit = 2,
        Google = 3,
        MicrosoftOnlineServices = 4,
        Office365 = 5,
        NotRelevant = 6
    }
}
