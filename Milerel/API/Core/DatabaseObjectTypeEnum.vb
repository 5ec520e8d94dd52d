Namespace API.Core
''' <summary>
''' Whether a database object is a table or a view.
''' </summary>
Public Enum DatabaseObjectTypeEnum
    Table
    View
    ' The names the generated schemas give these, read off their tables (views are named _VW).
    ViewOnly = View
    ViewObject = View
    DBView = View
    ExtendedSchema = View
    Action = Table
    Base = Table
    BaseObject = Table
    BaseOrChildTable = Table
    BaseTable = Table
    BaseTableOrView = Table
    BusinessObject = Table
    CONSTANT_TABLE = Table
    DatabaseTable = Table
    [Default] = Table
    None = Table
    NotSet = Table
    PrimaryTable = Table
    Source = Table
    Standard = Table
    StandardTable = Table
    StoredProcedure = Table
    TableOrView = Table
    Unknown = Table
    UserTable = Table
End Enum
End Namespace
