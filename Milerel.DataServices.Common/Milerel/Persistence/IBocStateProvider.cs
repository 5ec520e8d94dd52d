/*
 * Contract for a store of objects keyed by GUID strings, offering lookup, existence checks,
 * replacement, a persistence configuration and Save.
 */
using Milerel.DataServices.Common.ConfigSection.Persistence;

namespace Milerel.Persistence
{
    public interface IBocStateProvider
    {
        MilerelPersistenceSection Config { get; set; }
        object Get( string guid );
        bool ContainsKey( string guid );
        void Set( string guid, object boc );
        void Save();
    }
}
