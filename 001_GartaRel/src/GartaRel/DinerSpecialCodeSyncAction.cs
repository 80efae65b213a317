using System;
using System.Runtime.InteropServices;

namespace GartaRel
{
    /// <summary>
    /// The DinerSpecialCodeSyncAction class allows the Draneza system to tell GartaRel which diner special code data to update in the Draneza cache database
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Guid("5d245e4d-7775-4ffd-bc72-c6c9bc1f7019"), ComVisible(true)]
    public class DinerSpecialCodeSyncAction : _DinerSpecialCodeSyncAction
    {
        /// <summary>
        /// The PMSBoardCardID or other system identifying information to be updated in the cache database
        /// </summary>
        public string ResidentID { get; set; }

        /// <summary>
        /// The Site of the PMSBoardCardID or other system identifying information to be updated in the cache database
        /// </summary>
        public string SiteId { get; set; }

        /// <summary>
        /// The special code ID that this diner is assigned to
        /// </summary>
        public string DinerSpecialCodeID { get; set; }

        /// <summary>
        /// The date of the event that the special code applies to
        /// </summary>
        public DateTime EventDate { get; set; }

        /// <summary>
        /// The comment held against the special code
        /// </summary>
        public string Comments { get; set; }

        /// <summary>
        /// The identifier on whether the special code will be updated or removed, This should be set to 1 to refresh/update the current value, or 2 to remove the existing special code
        /// </summary>
        public int SyncAction { get; set; }

        /// <summary>
        /// This unique identifier of the GartaRel.PMSGuest record to be updated. It must not then be used as an alternative for updating PMSBoardCardID, PMSBookingID or any other PMS data contained in the PMSGuest record. PMSGuestID should always remain a unique value.
        /// </summary>
        public string PMSGuestID { get; set; }
    }
}
