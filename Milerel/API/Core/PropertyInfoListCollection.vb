Imports System.ComponentModel


Namespace API.Core

''' <summary>
''' Holds one PropertyInfoList per list property type of a schema. It has no key index, so lookups
''' are by position only.
''' </summary>
<Serializable()>
Public Class PropertyInfoListCollection
  Inherits CollectionBase
	' Summary:
	'     The object model within Milerel represent an object-oriented relationship.
	'     Since business objects can be relationship to more than one object, a property
	'     within that object can be represented as a collection of values. The Schema class
	'     represents this collection of property collections (i.e. PropertyInfoList class
	'     instances). When business objects are instanciated, a list collection of PropertyInfoList
	'     objects is added to the object's Schema instance for every type of property
	'     defined as a list property type.
  Default Public ReadOnly Property Item(
  ByVal Index As Integer) As PropertyInfoList
    Get
      ' Out-of-range positions give Nothing instead of throwing.
      If Index >= 0 AndAlso Index < List.Count Then
        Return List.Item(Index)
      Else
        Return Nothing
      End If
    End Get
  End Property
	' Summary:
	'     The object model within Milerel represent an object-oriented relationship.
	'     Since business objects can be relationship to more than one object, a property
	'     within that object can be represented as a collection of values. The Schema class
	'     represents this collection of property collections (i.e. PropertyInfoList class
	'     instances). When business objects are instanciated, a list collection of PropertyInfoList
	'     objects is added to the object's Schema instance for every type of property
	'     defined as a list property type.
	'
	' Parameters:
	'   Item:
	Public Function Add(ByVal Item As PropertyInfoList) As Integer
    Return List.Add(Item)

	End Function
	' Summary:
	'     The object model within Milerel represent an object-oriented relationship.
	'     Since business objects can be relationship to more than one object, a property
	'     within that object can be represented as a collection of values. The Schema class
	'     represents this collection of property collections (i.e. PropertyInfoList class
	'     instances). When business objects are instanciated, a list collection of PropertyInfoList
	'     objects is added to the object's Schema instance for every type of property
	'     defined as a list property type.
	'
	' Parameters:
	'   Item:
	Public Sub Remove(ByVal Item As PropertyInfoList)
    ' There is no Contains check here, unlike PropertyInfoList.Remove. CollectionBase therefore
    ' throws ArgumentException for a list this collection does not hold.
    List.Remove(Item)
  End Sub
End Class
End Namespace
