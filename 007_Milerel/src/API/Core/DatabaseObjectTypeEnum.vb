Namespace API.Core
''' <summary>
''' Whether a database object is a table or a view.
''' </summary>
Public Enum DatabaseObjectTypeEnum
    Table
    View
End Enum
End Namespace
