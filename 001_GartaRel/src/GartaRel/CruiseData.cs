/*
 * Holds a cruise identifier with its start and end times as a COM-visible object that COM clients
 * reach only through _CruiseData.
 */
using System;
using System.Runtime.InteropServices;

namespace GartaRel
{
    [ComVisible(true)]
    [Guid("90789ea9-2e12-41d2-8972-35851b94f7c8")]
    [ClassInterface(ClassInterfaceType.None)]
    public class CruiseData : _CruiseData
    {

        public string CruiseID { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }

    }
}
