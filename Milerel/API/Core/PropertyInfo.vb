Imports System.Text.RegularExpressions


Namespace API.Core


<Serializable()> _
Public Class PropertyInfo

#Region " Declarations "

    Friend _Name As String
    Friend _Type As Type
    Friend _Caption As String
    Friend _Description As String
    ''' <summary>
    ''' Set by both constructors, so it is never Nothing unless the setter assigns Nothing.
    ''' </summary>
    Friend _IsReadOnly As PropertyReadonlyInfo
    ''' <summary>
    ''' The value subclasses read this when DefaultValue is empty, to choose between a typed
    ''' zero-like value and DBNull.
    ''' </summary>
    Friend _IsRequired As Boolean
    Friend _IsSelected As Boolean
    Friend _IsValueType As Boolean
    Friend _PropertyType As Global.TIMSS.Enumerations.PropertyTypeEnum
    Friend _IsCustom As Boolean
    ''' <summary>
    ''' This only stores the flag. The Encrypted getter also requires Type to be String.
    ''' </summary>
    Friend _Encrypted As Boolean
    Friend _Schema As Schema
    ''' <summary>
    ''' Created lazily by AffectedRelationships, whereas _RelatedCodes below is created together
    ''' with the object.
    ''' </summary>
    Friend _AffectedRelationships As ArrayList
    Friend _AccessModifier As Global.TIMSS.Enumerations.AccessModifiers
    Friend _RelatedCodes As ArrayList = New ArrayList
    Friend _TypeRef As String   'for Lists or multivalue properties
    Friend _IsAvailableforAdvancedSearch As Boolean
    Friend _ParentObject As String
#End Region

#Region " Properties "
    Public Property AccessModifier() As Global.TIMSS.Enumerations.AccessModifiers
        Get
            Return Me._AccessModifier
        End Get
        Set(ByVal value As Global.TIMSS.Enumerations.AccessModifiers)
            Me._AccessModifier = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Me._IsReadOnly = New PropertyReadonlyInfo()
    End Sub

    ''' <summary>
    ''' Assigns the field directly instead of going through the overridable Schema setter. Because
    ''' of that, a ListPropertyInfo built this way does not pass the schema to its relationship.
    ''' </summary>
    Public Sub New(ByVal Schema As Schema)
        MyBase.New()
        Me._Schema = Schema
        Me._IsReadOnly = New PropertyReadonlyInfo()
    End Sub

    Public Property Caption() As String
        Get
            ' With no explicit caption, one is built from Name by putting a space before every
            ' capital letter and trimming. "FirstName" becomes "First Name", and "IDCode" becomes
            ' "I D Code". Whichever caption is used is passed through Translator.Translate on each
            ' read.
            If String.IsNullOrEmpty(_Caption) Then
                If String.IsNullOrEmpty(Name) Then Return String.Empty

                Dim SplitString As String = Regex.Replace(Name, "([A-Z])", " $1")
                Return Translator.Translate(SplitString.Trim)
            Else
                Return Translator.Translate(_Caption)
            End If
        End Get
        Set(ByVal value As String)
            _Caption = value
        End Set
    End Property

    Public Property Description() As String
        Get
            ' Translated on every read, while the stored text stays untranslated.
            Return Translator.Translate(_Description)
        End Get
        Set(ByVal value As String)
            Me._Description = value
        End Set
    End Property

    Public Property IsReadOnly() As PropertyReadonlyInfo
        Get
            Return _IsReadOnly
        End Get
        Set(ByVal value As PropertyReadonlyInfo)
            _IsReadOnly = value
        End Set
    End Property

    Public Property IsRequired() As Boolean
        Get
            Return _IsRequired
        End Get
        Set(ByVal value As Boolean)
            _IsRequired = value
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return _IsSelected
        End Get
        Set(ByVal value As Boolean)
            Me._IsSelected = value
        End Set
    End Property

    Public Property IsValueType() As Boolean
        Get
            Return Me._IsValueType
        End Get
        Set(ByVal value As Boolean)
            Me._IsValueType = value
        End Set
    End Property

    Public Property PropertyType() As Global.TIMSS.Enumerations.PropertyTypeEnum
        Get
            Return Me._PropertyType
        End Get
        Set(ByVal value As Global.TIMSS.Enumerations.PropertyTypeEnum)
            Me._PropertyType = value
        End Set
    End Property

    Public Property Type() As Type
        Get
            Return _Type
        End Get
        Set(ByVal value As Type)
            _Type = value
        End Set
    End Property

#End Region

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Public Property IsCustom() As Boolean
        Get
            Return _IsCustom
        End Get
        Set(ByVal value As Boolean)
            _IsCustom = value
        End Set
    End Property

    Public Overridable Property Schema() As Schema
        Get
            Return _Schema
        End Get
        Set(ByVal value As Schema)
            _Schema = value
        End Set
    End Property

    Public ReadOnly Property AffectedRelationships() As ArrayList
        Get
            ' Created on first access. The same list instance is then returned to every caller, so
            ' changes made through it are kept.
            If _AffectedRelationships Is Nothing Then _AffectedRelationships = New ArrayList()
            Return _AffectedRelationships
        End Get
    End Property

    Public ReadOnly Property RelatedCodes() As ArrayList
        Get
            Return _RelatedCodes
        End Get
    End Property

    Public Property Encrypted() As Boolean
        Get
            ' True only for String properties. Setting the flag on a property of any other type
            ' has no effect through this getter.
            Return _Encrypted AndAlso Me.Type Is GetType(String)
        End Get
        Set(ByVal value As Boolean)
            _Encrypted = value
        End Set
    End Property

    Public Property TypeRef() As String
        Get
            ' Nothing is reported as an empty string, so callers can test the length without a
            ' null check.
            If _TypeRef Is Nothing Then Return String.Empty Else Return _TypeRef
        End Get
        Set(value As String)
            _TypeRef = value
        End Set
    End Property

    Public Property IsAvailableforAdvancedSearch() As Boolean
        Get
            Return _IsAvailableforAdvancedSearch
        End Get
        Set(value As Boolean)
            _IsAvailableforAdvancedSearch = value
        End Set
    End Property

    Public Property ParentObject() As String
        Get
            Return _ParentObject
        End Get
        Set(value As String)
            _ParentObject = value
        End Set
    End Property

End Class
End Namespace
