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
        // The other permissions the controllers ask for. Each is a member of its own: its name is
        // the permission code CanAccessApplication looks up for the user.
        Add=4, Create=5, Read=6, READ=7, WRITE=8,
        ADD=9, DELETE=10, EDIT=11, Edit=12, Execute=13, Modify=14, Select=15, VIEW=16, Write=17, Browse=18
    }
}
