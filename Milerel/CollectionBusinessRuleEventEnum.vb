''' <summary>
''' Four rule points around schema setup and collection validation, numbered 0–3.
''' </summary>
Public Enum CollectionBusinessRuleEventEnum
    BeforeSchemaInitialize
    AfterSchemaInitialize
    BeforeCollectionValidate
    AfterCollectionValidate
End Enum
