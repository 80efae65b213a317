/*
 * Holds string constants used elsewhere: two names suffixed SP and one Fidelio system key.
 */
namespace GartaRel
{
    static class Constants
    {
        public const string ResidentSpecialCodeSearchSP = "ResidentSpecialCodeSearch";
        public const string SyncPMSGuestSpecialRequestsSP = "PMS_SyncPMSGuestSpecialRequests";
        public const string FIDELIO_SYSTEM_V73XX = "fidelio_spms_7_3_xx";
    }
}
