/*
 * XML-mapped description of one lookup column, serialized by XmlSerializer with each public
 * property written as an attribute. DisplayOrderSpecified follows XmlSerializer's Specified
 * convention: it decides whether DisplayOrder is written, and it is set to true when the attribute
 * is read, while itself never appearing in the XML.
 */
using System;
using System.Xml.Serialization;

namespace Milerel.Web.Common.XMLBasedGenericLookUps
{
    /// <summary>
    /// Also allows the object to be stored with binary serialization, for example inside a cached
    /// or persisted view model.
    /// </summary>
    [Serializable]
    public class Column
    {
        private string nameField;
        private string headingField;
        /// <summary>
        /// DisplayOrder and SortOrder are bytes, so the XML values must lie between 0 and 255;
        /// anything else fails deserialization.
        /// </summary>
        private byte displayOrderField;
        private bool showInSearchGridField;
        private SortDirectionXML sortDirectionField;
        private byte sortOrderField;
        /// <summary>
        /// Stays false unless set by code or by reading a DisplayOrder attribute; while it is
        /// false, DisplayOrder is left out of serialized output.
        /// </summary>
        private bool displayOrderFieldSpecified;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Name
        {
            get
            {
                return this.nameField;
            }
            set
            {
                this.nameField = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Heading
        {
            get
            {
                return this.headingField;
            }
            set
            {
                this.headingField = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public byte DisplayOrder
        {
            get
            {
                return this.displayOrderField;
            }
            set
            {
                this.displayOrderField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool DisplayOrderSpecified
        {
            get
            {
                return this.displayOrderFieldSpecified;
            }
            set
            {
                this.displayOrderFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool ShowInSearchGrid
        {
            get
            {
                return this.showInSearchGridField;
            }
            set
            {
                this.showInSearchGridField = value;
            }
        }

        /// <summary>
        /// The attribute text must match a value that the SortDirectionXML enum maps, or
        /// deserialization fails.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public SortDirectionXML SortDirection
        {
            get
            {
                return this.sortDirectionField;
            }
            set
            {
                this.sortDirectionField = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public byte SortOrder
        {
            get
            {
                return this.sortOrderField;
            }
            set
            {
                this.sortOrderField = value;
            }
        }
    }

}
