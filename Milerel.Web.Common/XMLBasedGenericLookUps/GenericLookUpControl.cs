#pragma warning disable 1591

namespace Milerel.Web.Common.XMLBasedGenericLookUps {
    using System.Xml.Serialization;
    
    /// <summary>
    /// Because XmlRoot sets no ElementName, the root element must be named GenericLookUpControl and
    /// must be in the stated namespace, or Deserialize rejects the document. SerializableAttribute
    /// also lets binary serialization, such as Utils.DeepClone, copy a definition, but only if
    /// every type it references is serializable as well.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="http://tempuri.org/GenericLookUpControl.xs", IsNullable=false)]
    public class GenericLookUpControl {
        
        private TitleText titleTextField;
        
        private QueryPannel queryPannelField;
        
        private LinkToInsert linkToInsertField;

        /// <summary>
        /// This field backs CodePropertySearchResults even though its name differs from the
        /// property's. Only the property name matters to XmlSerializer, so the element is written
        /// as CodePropertySearchResults.
        /// </summary>
        private CodePropertySearchResults codePropSearchResults;
        
        private SearchParameter[] searchParametersField;
        
        private AdditionalSqlFilter additionalSqlFilterField;
        
        private string nameField;
        
        private string sqlQueryField;
        
        private string targetCollectionField;
        
        /// <summary>
        /// If the ChooserType attribute is absent, this field keeps the enum's zero value rather
        /// than staying unset, so "absent" cannot be told apart from that value.
        /// </summary>
        private ChooserTypeEnum chooserTypeEnumField;

        /// <summary>
        /// This property has no attribute, so it maps to a child element that wraps the Columns
        /// array. It stays null when the element is missing from the XML.
        /// </summary>
        public CodePropertySearchResults CodePropertySearchResults {
            get {
                return this.codePropSearchResults;
            }
            set {
                this.codePropSearchResults = value;
            }
        }

        /// <summary>
        /// The attribute text must match a value XmlSerializer knows for this enum. Any other text
        /// makes Deserialize throw instead of falling back to a default.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public ChooserTypeEnum ChooserType {
            get {
                return this.chooserTypeEnumField;
            }
            set {
                this.chooserTypeEnumField = value;
            }
        }

        public TitleText TitleText {
            get {
                return this.titleTextField;
            }
            set {
                this.titleTextField = value;
            }
        }

        public LinkToInsert LinkToInsert {
            get {
                return this.linkToInsertField;
            }
            set {
                this.linkToInsertField = value;
            }
        }
        
        /// <summary>
        /// The element name is taken from the property as it is spelled here, so the XML must use
        /// QueryPannel. Renaming the property would break existing definitions unless an XmlElement
        /// name keeps the old spelling.
        /// </summary>
        public QueryPannel QueryPannel {
            get {
                return this.queryPannelField;
            }
            set {
                this.queryPannelField = value;
            }
        }
        
        /// <summary>
        /// Parameters are written inside a SearchParameters wrapper, one SearchParameter element
        /// each. An absent wrapper leaves the array null, and an empty wrapper gives a zero-length
        /// array. Because IsNullable is false, null entries are skipped on write and are not
        /// written as xsi:nil.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("SearchParameter", IsNullable=false)]
        public SearchParameter[] SearchParameters {
            get {
                return this.searchParametersField;
            }
            set {
                this.searchParametersField = value;
            }
        }
        
        /// <summary>
        /// This is a child element, not an attribute, because it carries a nested Values list as
        /// well as its own FormattedSQLStr attribute.
        /// </summary>
        public AdditionalSqlFilter AdditionalSqlFilter {
            get {
                return this.additionalSqlFilterField;
            }
            set {
                this.additionalSqlFilterField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Name {
            get {
                return this.nameField;
            }
            set {
                this.nameField = value;
            }
        }
        
        /// <summary>
        /// The query text is kept verbatim as an attribute value. XmlSerializer escapes characters
        /// such as &lt; and &amp; when writing and restores them when reading.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string SQLQuery {
            get {
                return this.sqlQueryField;
            }
            set {
                this.sqlQueryField = value;
            }
        }
        
        /// <summary>
        /// A plain string attribute, stored exactly as written with no checks.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string TargetCollection {
            get {
                return this.targetCollectionField;
            }
            set {
                this.targetCollectionField = value;
            }
        }
    }
    
    /// <summary>
    /// The two strings are attributes on a TitleText element, so an absent element leaves the
    /// parent's TitleText null, not an object holding two nulls.
    /// </summary>
    [System.SerializableAttribute()]
    public class TitleText {
        
        private string formattedStrField;
        
        private string valueField;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FormattedStr {
            get {
                return this.formattedStrField;
            }
            set {
                this.formattedStrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Value {
            get {
                return this.valueField;
            }
            set {
                this.valueField = value;
            }
        }
    }

    /// <summary>
    /// Groups the input controls with a page size, under the parent's QueryPannel element.
    /// </summary>
    [System.SerializableAttribute()]
    public class QueryPannel {
        
        private Controls controlsField;
        
        private byte pageSizeField;
        
        public Controls Controls {
            get {
                return this.controlsField;
            }
            set {
                this.controlsField = value;
            }
        }
        
        /// <summary>
        /// Being a byte, PageSize accepts 0 to 255. For example, PageSize="300" makes Deserialize
        /// throw, and an absent attribute gives 0.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public byte PageSize {
            get {
                return this.pageSizeField;
            }
            set {
                this.pageSizeField = value;
            }
        }
    }

    /// <summary>
    /// Both values are optional string attributes, and both are null when missing.
    /// </summary>
    [System.SerializableAttribute()]
    public class LinkToInsert {
        
        private string linkText;

        private string security;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LinkText {
            get {
                return this.linkText;
            }
            set {
                this.linkText = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Security {
            get {
                return this.security;
            }
            set {
                this.security = value;
            }
        }
    }

    /// <summary>
    /// Holds what every control shares: a name, three flags, a grid position and an optional
    /// default value. The XML gives no element name to BaseControl itself, so only the five
    /// subclasses listed on Controls.Items can appear in a definition.
    /// </summary>
    [System.SerializableAttribute()]
    public class BaseControl {
        
        /// <summary>
        /// This maps to a nested DefaultControlValue element. It stays null when the control
        /// declares no default.
        /// </summary>
        private DefaultControlValue defaultControlValueField;
        
        private string name;
        
        /// <summary>
        /// The three flags default to false when their attributes are omitted. A control with no
        /// IsVisible attribute therefore deserializes as not visible, so definitions must spell out
        /// IsVisible="true".
        /// </summary>
        private bool isVisible;
        
        private bool isEnable;
        
        private bool isReadOnly;
        
        /// <summary>
        /// Row and column indexes are bytes, so each must be between 0 and 255. Both are 0 when
        /// omitted, which means a control without RowIdx and ColIdx gets the same position as one
        /// declared at 0,0.
        /// </summary>
        private byte rowIdxField;
        
        private byte colIdxField;
        
        public DefaultControlValue DefaultControlValue {
            get {
                return this.defaultControlValueField;
            }
            set {
                this.defaultControlValueField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Name {
            get {
                return this.name;
            }
            set {
                this.name = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool IsVisible {
            get {
                return this.isVisible;
            }
            set {
                this.isVisible = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool IsEnable {
            get {
                return this.isEnable;
            }
            set {
                this.isEnable = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool IsReadOnly {
            get {
                return this.isReadOnly;
            }
            set {
                this.isReadOnly = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public byte RowIdx {
            get {
                return this.rowIdxField;
            }
            set {
                this.rowIdxField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public byte ColIdx {
            get {
                return this.colIdxField;
            }
            set {
                this.colIdxField = value;
            }
        }
    }

    /// <summary>
    /// Wraps the mixed list of controls under a single Controls element, with no extra array
    /// wrapper inside it.
    /// </summary>
    [System.SerializableAttribute()]
    public class Controls {
        
        private BaseControl[] itemsField;
        
        /// <summary>
        /// Each XmlElement entry ties an element name to a subclass. For example, a child
        /// &lt;ComboBox&gt; is read as a ComboBox, and a ComboBox item is written back as
        /// &lt;ComboBox&gt;. Array order follows document order. A new control type needs its own
        /// entry here to be read or written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("Radio", typeof(Radio))]
        [System.Xml.Serialization.XmlElementAttribute("DatePicker", typeof(DatePicker))]
        [System.Xml.Serialization.XmlElementAttribute("CheckBox", typeof(CheckBox))]
        [System.Xml.Serialization.XmlElementAttribute("ComboBox", typeof(ComboBox))]
        [System.Xml.Serialization.XmlElementAttribute("TextBox", typeof(TextBox))]
        public BaseControl[] Items {
            get {
                return this.itemsField;
            }
            set {
                this.itemsField = value;
            }
        }
    }

    /// <summary>
    /// Adds only a Label attribute to the shared BaseControl members.
    /// </summary>
    [System.SerializableAttribute()]
    public class CheckBox : BaseControl {
        
        private string labelField;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Label {
            get {
                return this.labelField;
            }
            set {
                this.labelField = value;
            }
        }
    }

    /// <summary>
    /// Radio buttons carry a RadioGroupName attribute. It is stored as plain text, and nothing here
    /// checks that buttons in the same group use the same spelling.
    /// </summary>
    [System.SerializableAttribute()]
    public class Radio : BaseControl {
        
        private string labelField;
        
        private string radioGroupName;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Label {
            get {
                return this.labelField;
            }
            set {
                this.labelField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string RadioGroupName {
            get {
                return this.radioGroupName;
            }
            set {
                this.radioGroupName = value;
            }
        }
    }

    /// <summary>
    /// The date format and label values are free-form strings. Nothing here parses or validates
    /// DateTimeFormat.
    /// </summary>
    [System.SerializableAttribute()]
    public class DatePicker : BaseControl {
        
        private string labelText;

        private string dateTimeFormat;

        private string labelTextId;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LabelText {
            get {
                return this.labelText;
            }
            set {
                this.labelText = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DateTimeFormat {
            get {
                return this.dateTimeFormat;
            }
            set {
                this.dateTimeFormat = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LabelTextId {
            get {
                return this.labelTextId;
            }
            set {
                this.labelTextId = value;
            }
        }
    }
    
    /// <summary>
    /// Holds a ValueFrom string and a literal Value, both optional attributes.
    /// </summary>
    [System.SerializableAttribute()]
    public class DefaultControlValue {
        
        private string valueFromField;
        
        private string valueField;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ValueFrom {
            get {
                return this.valueFromField;
            }
            set {
                this.valueFromField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Value {
            get {
                return this.valueField;
            }
            set {
                this.valueField = value;
            }
        }
    }

    /// <summary>
    /// Besides the shared members, ComboBox has a nested DataSource element plus label, text-field,
    /// value-field and placeholder attributes.
    /// </summary>
    [System.SerializableAttribute()]
    public class ComboBox : BaseControl {
        
        private DataSource dataSourceField;
        
        private string labelTextIdField;
        
        private string labelTextField;

        private string dataTextFieldField;

        private string dataValueFieldField;

        private string placeholderField;

        /// <summary>
        /// This is the only child element ComboBox adds. It is null when the combo box declares no
        /// DataSource element.
        /// </summary>
        public DataSource DataSource {
            get {
                return this.dataSourceField;
            }
            set {
                this.dataSourceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LabelTextId {
            get {
                return this.labelTextIdField;
            }
            set {
                this.labelTextIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LabelText {
            get {
                return this.labelTextField;
            }
            set {
                this.labelTextField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DataTextField {
            get {
                return this.dataTextFieldField;
            }
            set {
                this.dataTextFieldField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DataValueField {
            get {
                return this.dataValueFieldField;
            }
            set {
                this.dataValueFieldField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Placeholder {
            get {
                return this.placeholderField;
            }
            set {
                this.placeholderField = value;
            }
        }
    }
    
    /// <summary>
    /// A code and description pair, read as one DefaultValue element inside
    /// DataSource.DefaultValues. It is not the string DefaultValue attribute on SearchParameter.
    /// </summary>
    [System.SerializableAttribute()]
    public class DefaultValue {
        
        private string codeField;
        
        private string descField;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Code {
            get {
                return this.codeField;
            }
            set {
                this.codeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Desc {
            get {
                return this.descField;
            }
            set {
                this.descField = value;
            }
        }
    }
    
    /// <summary>
    /// Names the target collection, type and sub system as attributes, and holds an optional fixed
    /// list of DefaultValue pairs.
    /// </summary>
    [System.SerializableAttribute()]
    public class DataSource {
        
        private string targetcollField;
        
        private string typeField;

        private string subSystemField;

        private DefaultValue[] defaultValuesField;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Targetcoll {
            get {
                return this.targetcollField;
            }
            set {
                this.targetcollField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Type {
            get {
                return this.typeField;
            }
            set {
                this.typeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string SubSystem {
            get {
                return this.subSystemField;
            }
            set {
                this.subSystemField = value;
            }
        }
        
        /// <summary>
        /// Written as a DefaultValues wrapper holding DefaultValue elements. An absent wrapper
        /// leaves the array null, and null entries are not written.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("DefaultValue", IsNullable=false)]
        public DefaultValue[] DefaultValues {
            get {
                return this.defaultValuesField;
            }
            set {
                this.defaultValuesField = value;
            }
        }
    }

    /// <summary>
    /// Adds label id and label text attributes to the shared BaseControl members.
    /// </summary>
    [System.SerializableAttribute()]
    public class TextBox : BaseControl {
        
        private string labelTextIdField;
        
        private string labelTextField;

        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LabelTextId {
            get {
                return this.labelTextIdField;
            }
            set {
                this.labelTextIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LabelText {
            get {
                return this.labelTextField;
            }
            set {
                this.labelTextField = value;
            }
        }
    }

    /// <summary>
    /// Describes one search field. It holds flags for query and result use, sort settings, a column
    /// and property path, grid display settings, grouping counts and nested AND/OR conditions. Its
    /// optional numeric attributes follow XmlSerializer's Specified convention.
    /// </summary>
    [System.SerializableAttribute()]
    public class SearchParameter {
        
        private Conditions conditionsField;
        
        private string defaultValueField;
        
        private OperatorEnum operatorField;
        
        private bool useInQueryField;
        
        private bool showInQueryField;
        
        private bool showInResultsField;
        
        /// <summary>
        /// This enum attribute has the same strict parsing as ChooserType: unrecognised text makes
        /// Deserialize fail.
        /// </summary>
        private SortDirectionXML sortDirectionField;
        
        private byte sortOrderField;
        
        private string valueFromField;
        
        private string propertyPathField;
        
        private string columnNameField;
        
        private string headingField;
        
        private bool showInSearchGridField;

        private int displayOrderField;

        /// <summary>
        /// The Specified fields record whether their numeric attribute was present. XmlSerializer
        /// sets them to true when reading the attribute and checks them before writing it.
        /// </summary>
        private bool displayOrderFieldSpecified;

        private byte closeGroupField;

        private bool closeGroupFieldSpecified;

        private string expressionOperatorField;

        private byte openGroupField;

        private bool openGroupFieldSpecified;

        private string dataGridColClientTemplate;

        /// <summary>
        /// A string attribute kept verbatim. Markup characters in it are escaped on write and
        /// restored on read.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute]
        public string DataGridColClientTemplate
        {
            get
            {
                return dataGridColClientTemplate;
            }
            set
            {
                dataGridColClientTemplate = value;
            }
        }


        /// <summary>
        /// A nested element that may hold separate OR and AND lists of Addif entries. It is null
        /// when no Conditions element is present.
        /// </summary>
        public Conditions Conditions {
            get {
                return this.conditionsField;
            }
            set {
                this.conditionsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DefaultValue {
            get {
                return this.defaultValueField;
            }
            set {
                this.defaultValueField = value;
            }
        }
        
        /// <summary>
        /// This enum attribute follows the same parsing rule as the other enum attributes.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public OperatorEnum Operator {
            get {
                return this.operatorField;
            }
            set {
                this.operatorField = value;
            }
        }
        
        /// <summary>
        /// The boolean attributes accept "true", "false", "1" or "0". Other text, such as "True"
        /// with a capital letter, fails deserialization, and an omitted attribute means false.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool UseInQuery {
            get {
                return this.useInQueryField;
            }
            set {
                this.useInQueryField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool ShowInQuery {
            get {
                return this.showInQueryField;
            }
            set {
                this.showInQueryField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool ShowInResults {
            get {
                return this.showInResultsField;
            }
            set {
                this.showInResultsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public SortDirectionXML SortDirection {
            get {
                return this.sortDirectionField;
            }
            set {
                this.sortDirectionField = value;
            }
        }
        
        /// <summary>
        /// SortOrder is a byte, so values above 255 fail to deserialize, and an omitted attribute
        /// reads as 0.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public byte SortOrder {
            get {
                return this.sortOrderField;
            }
            set {
                this.sortOrderField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ValueFrom {
            get {
                return this.valueFromField;
            }
            set {
                this.valueFromField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string PropertyPath {
            get {
                return this.propertyPathField;
            }
            set {
                this.propertyPathField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ColumnName {
            get {
                return this.columnNameField;
            }
            set {
                this.columnNameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Heading {
            get {
                return this.headingField;
            }
            set {
                this.headingField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool ShowInSearchGrid {
            get {
                return this.showInSearchGridField;
            }
            set {
                this.showInSearchGridField = value;
            }
        }
        
        /// <summary>
        /// DisplayOrder is written only when DisplayOrderSpecified is true. Code that sets
        /// DisplayOrder, such as to 5, must also set DisplayOrderSpecified to true, or the value is
        /// silently left out of the XML.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int DisplayOrder {
            get {
                return this.displayOrderField;
            }
            set {
                this.displayOrderField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps this flag from being written as its own attribute. XmlSerializer still
        /// uses it through the Specified naming rule.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool DisplayOrderSpecified {
            get {
                return this.displayOrderFieldSpecified;
            }
            set {
                this.displayOrderFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// CloseGroup and OpenGroup are bytes guarded by their own Specified flags. CloseGroup="0"
        /// that is present differs from no attribute only through CloseGroupSpecified.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public byte CloseGroup {
            get {
                return this.closeGroupField;
            }
            set {
                this.closeGroupField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool CloseGroupSpecified {
            get {
                return this.closeGroupFieldSpecified;
            }
            set {
                this.closeGroupFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// A plain string with no enum behind it, so any text is accepted and kept as written.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ExpressionOperator {
            get {
                return this.expressionOperatorField;
            }
            set {
                this.expressionOperatorField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public byte OpenGroup {
            get {
                return this.openGroupField;
            }
            set {
                this.openGroupField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool OpenGroupSpecified {
            get {
                return this.openGroupFieldSpecified;
            }
            set {
                this.openGroupFieldSpecified = value;
            }
        }
    }

    /// <summary>
    /// Keeps two independent lists. An absent ORConditions or ANDConditions wrapper leaves that
    /// array null, and an empty one gives a zero-length array.
    /// </summary>
    [System.SerializableAttribute()]
    public class Conditions {
        
        private Addif[] oRConditionsField;
        
        private Addif[] aNDConditionsField;
        
        /// <summary>
        /// Both lists use Addif as the item element name. The wrapper element, ORConditions or
        /// ANDConditions, decides which array an item lands in.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("Addif", IsNullable=false)]
        public Addif[] ORConditions {
            get {
                return this.oRConditionsField;
            }
            set {
                this.oRConditionsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayItemAttribute("Addif", IsNullable=false)]
        public Addif[] ANDConditions {
            get {
                return this.aNDConditionsField;
            }
            set {
                this.aNDConditionsField = value;
            }
        }
    }
    
    /// <summary>
    /// A single condition with a field name, a value string and an operator, all read as attributes
    /// of one Addif element.
    /// </summary>
    [System.SerializableAttribute()]
    public class Addif {
        
        private string fieldNameField;
        
        private string fieldValueField;
        
        private OperatorEnum operatorField;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FieldName {
            get {
                return this.fieldNameField;
            }
            set {
                this.fieldNameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FieldValue {
            get {
                return this.fieldValueField;
            }
            set {
                this.fieldValueField = value;
            }
        }
        
        /// <summary>
        /// The operator uses the same enum as SearchParameter.Operator, with the same strict
        /// parsing of attribute text.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public OperatorEnum Operator {
            get {
                return this.operatorField;
            }
            set {
                this.operatorField = value;
            }
        }
    }

    /// <summary>
    /// Holds a FormattedSQLStr attribute and a list of values, each with a ValueFrom and a
    /// DefaultValue string.
    /// </summary>
    [System.SerializableAttribute()]
    public class AdditionalSqlFilter {
        
        private AdditionalSqlFilterValue[] valuesField;
        
        private string formattedSQLStrField;
        
        /// <summary>
        /// Items are Value elements inside a Values wrapper. They are elements, not attributes,
        /// even though each item itself only carries attributes.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("Value", IsNullable=false)]
        public AdditionalSqlFilterValue[] Values {
            get {
                return this.valuesField;
            }
            set {
                this.valuesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string FormattedSQLStr {
            get {
                return this.formattedSQLStrField;
            }
            set {
                this.formattedSQLStrField = value;
            }
        }
    }

    /// <summary>
    /// Both members are optional attributes and are null when missing.
    /// </summary>
    [System.SerializableAttribute()]
    public class AdditionalSqlFilterValue {
        
        private string valueFromField;
        
        private string defaultValueField;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ValueFrom {
            get {
                return this.valueFromField;
            }
            set {
                this.valueFromField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DefaultValue {
            get {
                return this.defaultValueField;
            }
            set {
                this.defaultValueField = value;
            }
        }
    }

    /// <summary>
    /// Wraps the result column list under a Columns element with one Column item each. An absent
    /// wrapper leaves Columns null.
    /// </summary>
    [System.SerializableAttribute()]
    public class CodePropertySearchResults {
        
        private Column[] columnField;
        
        [System.Xml.Serialization.XmlArrayItemAttribute("Column", IsNullable=false)]
        public Column[] Columns {
            get {
                return this.columnField;
            }
            set {
                this.columnField = value;
            }
        }
    }
}
#pragma warning restore 1591
