/*
 * Kinds of data operation; Unspecified is first, so it is the default.
 */
namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    public enum OperationTypeEnum
    {
        Unspecified,
        Create,
        Upsert,
        Query,
        Update,
        Delete
    }
}
