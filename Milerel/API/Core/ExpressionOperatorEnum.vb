' Four operators numbered 0 to 3: two logical joins, then group open and close.
Namespace API.Core
Public Enum ExpressionOperatorEnum
    [And]
    [Or]
    OpenGroup
    CloseGroup
End Enum
End Namespace
