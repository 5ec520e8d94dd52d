''' <summary>
''' Three item rule points: before validation, after validation, and setting defaults.
''' </summary>
Public Enum ItemBusinessRuleEventEnum
    BeforeItemValidate
    AfterItemValidate
    OnSetDefaults
End Enum
