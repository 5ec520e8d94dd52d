namespace Milerel.Web.Common.XMLBasedGenericLookUps
{
    /// <summary>
    /// How a lookup finds its rows: from search parameters, from a code property, or from its SQL.
    /// </summary>
    public enum ChooserTypeEnum
    {
        SearchParams,
        CodeProperty,
        SQL
    }

    public enum SortDirectionXML
    {
        Ascending,
        Descending
    }

    /// <summary>
    /// Comparison of a search parameter or an Addif condition.
    /// </summary>
    public enum OperatorEnum
    {
        EqualsOperator,
        NotEqualOperator,
        StartsWithOperator,
        EndsWithOperator,
        ContainsOperator,
        GreaterThanOperator,
        LesserThanOperator
    }
}
