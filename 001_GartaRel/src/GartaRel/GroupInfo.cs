/*
 * Holds a group ID and name; both start as empty strings.
 */
namespace GartaRel
{
    public class GroupInfo
    {
        public string ID = "";
        public string Name = "";
    }
}
