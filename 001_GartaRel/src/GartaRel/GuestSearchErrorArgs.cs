/*
 * Event data naming a failed search and its error description, exposed to COM.
 */
using System;
using System.Runtime.InteropServices;

namespace GartaRel
{
    [ComVisible(true), Guid("6e7846a8-da27-4a8c-9bae-05b1232da30e")]
    public class GuestSearchErrorArgs : EventArgs
    {
        public string SearchID { get; set; }
        public string ErrorDescription { get; set; }
    }
}
