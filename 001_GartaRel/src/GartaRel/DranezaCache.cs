using System;
using System.Collections.Generic;

namespace GartaRel
{
    /// <summary>
    /// Every constructor and method throws, so this type cannot be built or used; DranezaCacheEx
    /// is the type to use.
    /// </summary>
    class DranezaCache
    {
        private string _errMsg = "This class is now deprecated and the DranezaCache public properties are no longer available for external use. Please use DranezaCacheEx for internal use calls";
        public DranezaCache(string connectionStr, string siteID)
        {
            throw new ApplicationException(_errMsg);
        }

        public SearchSettings SearchSettings { get; set; }
        internal string ConnectionStr { get; set; }
        internal string SiteID { get; set; }
        public List<inHouseGuest> Search(SearchSettings searchSettings)
        {
            throw new ApplicationException(_errMsg);
        }

        public void SaveToCache(List<PMSGuest> objPMSGuests, SearchSettings searchSettings)
        {
            throw new ApplicationException(_errMsg);
        }

    }
}
