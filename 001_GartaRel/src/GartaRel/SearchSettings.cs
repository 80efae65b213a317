/*
 * Carries the inputs of a guest search. DranezaCacheEx sends SiteID, SearchType and SearchString
 * to the ResidentSearch procedure, reads the photo flag from SearchOptions, and rejects a blank
 * SiteID.
 */
using System;
using System.Runtime.InteropServices;

namespace GartaRel
{

    [ComVisible(true)]
    [Guid("bd07ab34-40d5-42f3-b0cf-842770fce1db")]
    [ClassInterface(ClassInterfaceType.None)]
    public class SearchSettings : _SearchSettings
    {
        public string SearchID { get; set;}
        public SearchType SearchType { get; set; }
        public string SiteID { get; set; }
        public string SearchString { get; set; }
        public DateTime ReferenceDate { get; set; }
        public SearchOptions SearchOptions { get; set; }





    }
}
