/*
 * Event data for a completed guest search: its search ID plus the guests found, exposed to COM.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;

namespace GartaRel
{
    [ComVisible(true), Guid("3e5e33b6-f0cb-4170-a3bd-5dd55e77d253")]
    public class GuestSearchArgs : EventArgs
    {
        #region Event Args
        public string SearchID { get; set; }
        public ArrayList Guests {get; set;}
        #endregion Event Args
    }
}
