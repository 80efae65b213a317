using System.Collections.Generic;
using System.Linq;

namespace GartaRel
{
    internal static class HelperMethods
    {
        /// <summary>The PMS guest IDs of the guests, in their order.</summary>
        internal static List<string> GetPMSGuestIDList(List<inHouseGuest> guests)
        {
            return guests.Select(g => g.PMSGuestID).ToList();
        }
    }
}
