Imports System.ComponentModel


Namespace API.Core
''' <summary>
''' Both flags default to False, so a property stays in INSERT and UPDATE unless a flag is set.
''' </summary>
<Serializable()> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class PropertyReadonlyInfo
	' Summary:
	'     While defining Schema, the addition of a property for Schema. This property can
	'     be excluded from the default INSERT and/or UPDATE query statements by specifying
	'     the PropertyReadonlyInfo attribute marking this property as read only for either
	'     or both statements.
	Property OnInsert() As Boolean = False
  Property OnUpdate() As Boolean = False
End Class
End Namespace
