/*
 * Records one special request on a guest booking: the room, guest name, the PMS request code and
 * description, its matching Draneza code, the event date and free-text comments. It is a
 * COM-visible object reached through _GuestSpecialRequest, and nothing in it checks its fields.
 */
using System;
using System.Runtime.InteropServices;

namespace GartaRel
{

    [ComVisible(true)]
    [Guid("ad0f635f-bf58-4486-833a-9fb7d7c9d2e4")]
    [ClassInterface(ClassInterfaceType.None)]
    public class GuestSpecialRequest : _GuestSpecialRequest
    {
        public string PMSGuestBookingID { get; set; }
        public string RoomNum { get; set; }
        public string GuestName { get; set; }
        public string PMSSpecialRequestCode { get; set; }
        public string PMSDescription { get; set; }
        public string DranezaCode { get; set; }
        public DateTime EventDate { get; set; }
        public string Comments { get; set; }

    }

}
