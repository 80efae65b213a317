using System;

namespace GartaRel.Enums
{
    /// <summary>
    /// These values are bit flags and may be combined; a new option needs the next unused power of
    /// two, which is 4.
    /// </summary>
    [Flags]
    public enum DataOptions
    {
        /// <summary>
        /// Indicates none selected default
        /// </summary>
        NonSelected = 0,
        /// <summary>
        /// Indicates the PMS supports the concept of diner special codes. Then this option should be set.
        /// </summary>
        DinerSpecialCodesSupported = 1,

        /// <summary>
        /// This option saves the diner special codes when caching a guest
        /// </summary>
        SaveDinerSpecialCodestWhenCachingGuest = 2
    }
}
