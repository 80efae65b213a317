namespace GartaRel
{
    /// <summary>
    /// One configured mapping of a PMS code to a Draneza code.
    /// </summary>
    public class SimpleMapping
    {
        public string PMSCode { get; set; }
        public string DranezaCode { get; set; }
    }

    /// <summary>
    /// What a special request search asks the PMS for.
    /// </summary>
    public class GuestSpecialRequestSearchCriteria
    {
        public string[] SpecialRequestCodes { get; set; }
    }
}
