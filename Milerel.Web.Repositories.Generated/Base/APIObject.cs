namespace Milerel.Web.Repositories.Generated.Base
{
    /// <summary>
    /// The session keys of a view model's business objects: the model's key with this suffix.
    /// </summary>
    public static class APIObject
    {
        public const string API_OBJECT_POSTFIX = "_APIObj";
    }
}
