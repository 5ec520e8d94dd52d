/*
 * Categories of entity access; ReadOnly is first, so it is the default.
 */
namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    public enum EntityTypeEnum
    {
        ReadOnly,
        ReadWrite,
        EntityView,
        ServiceParameter
    }
}
