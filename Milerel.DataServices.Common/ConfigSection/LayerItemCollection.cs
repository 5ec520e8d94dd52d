/*
 * Holds the LayerItem children of a configuration section as a BasicMap collection whose child
 * tags are named LayerItem. CreateNewElement supplies a LayerItem for each tag that is parsed, and
 * GetElementKey keys each item by its Name, which is what the string indexer looks up. The integer
 * indexer, Add, Remove and RemoveAt wrap the protected Base methods.
 */
using System.Configuration;

namespace Milerel.DataServices.Common.ConfigSection
{
    /// <summary>
    /// The collection of layer items, keyed by their name.
    /// </summary>
    public class LayerItemCollection : ConfigurationElementCollection
    {
        public LayerItemCollection()
        {
        }

        public override ConfigurationElementCollectionType CollectionType
        {
            get
            {
                // With BasicMap, child elements appear directly under the parent tag rather than
                // through add, remove or clear directives.
                return ConfigurationElementCollectionType.BasicMap;
            }
        }

        protected override string ElementName
        {
            get { return @"LayerItem"; }
        }

        protected override ConfigurationPropertyCollection Properties
        {
            // A fresh, empty collection: the collection element declares no attributes of its own.
            get { return new ConfigurationPropertyCollection(); }
        }

        //Indexer
        public LayerItem this[int index]
        {
            get
            {
                return (LayerItem)BaseGet(index);
            }
            set
            {
                // Setting by index first removes whatever item holds that position, then inserts
                // the new item at the same index.
                if (BaseGet(index) != null)
                {
                    BaseRemoveAt(index);
                }
                BaseAdd(index, value);
            }
        }


        public new LayerItem this[string name]
        {
            get
            {
                return (LayerItem)base.BaseGet(name);
            }
        }

        public void Add(LayerItem item)
        {
            BaseAdd(item);
        }

        public void Remove(LayerItem item)
        {
            BaseRemove(item);
        }

        public void RemoveAt(int index)
        {
            BaseRemoveAt(index);
        }

        protected override ConfigurationElement CreateNewElement()
        {
            return new LayerItem();
        }


        protected override object GetElementKey(System.Configuration.ConfigurationElement element)
        {
            // The key comes from Name, so string lookups go by each item's Name attribute.
            return (element as LayerItem).Name;
        }
    }
}
