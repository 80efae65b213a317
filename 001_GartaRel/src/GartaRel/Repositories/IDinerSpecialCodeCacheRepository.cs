/*
 * Contract for a database-backed cache of diner special codes: Load returns codes keyed by guest
 * id for one site, and Sync turns PMS special requests into sync actions.
 */
using System.Collections.Generic;

namespace GartaRel.Repositories
{
    interface IDinerSpecialCodeCacheRepository
    {
        /// <summary>
        /// The database connection string
        /// </summary>
        string ConnectionStr { get; set; }
        iLogger Logger { get; set; }
        Dictionary<string, List<DinerSpecialCode>> Load
            (List<string> guestIds, string siteID);
        List<DinerSpecialCodeSyncAction> Sync
            (List<GuestSpecialRequest> pmsguestspecialrequests, string siteID, string requestedBy);
    }
}
