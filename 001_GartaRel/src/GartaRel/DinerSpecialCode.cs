/*
 * Describes one diner special code: its validity window from ValidFrom to ValidTo, a hidden flag,
 * notes, audit fields and a row version. ClassInterfaceType.None means COM clients reach it only
 * through _DinerSpecialCode.
 */
using System;
using System.Runtime.InteropServices;

namespace GartaRel
{
    [ComVisible(true)]
    [Guid("309383e2-9289-4dc7-a270-84100ea45680")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DinerSpecialCode : _DinerSpecialCode
    {
        public string DinerSpecialCodeID { get; set; }
        public string Notes { get; set; }
        public DateTime ValidFrom { get; set; }
        public DateTime ValidTo { get; set; }
        public bool IsHidden { get; set; }
        public string CreatedBy { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime UpdatedDate { get; set; }
        public string UpdatedBy { get; set; }
        public int RowVersion { get; set; }


    }

}
