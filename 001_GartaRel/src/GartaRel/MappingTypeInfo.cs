/*
 * Holds only the name of a mapping type.
 */
namespace GartaRel
{
    public class MappingTypeInfo
    {
        public string Name { get; set; }
    }
}
