namespace Milerel.Owin.Security.MixedAuth
{
    /// <summary>
    /// This enumeration aims to defines basic common actions to use when managing permissions
    /// </summary>
    public enum PermissionType
    {
        /// <summary>
        /// Values are explicit, so reordering members keeps each number unchanged.
        /// </summary>
        Insert=0,
        Delete=1,
        Update=2,
        View=3,
        // The names the shared controllers and repositories give these.
        Add = Insert, Create = Insert, Read = View, READ = View, WRITE = Update
    }
}
