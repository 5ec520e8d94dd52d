Option Strict Off
Option Explicit On

Imports System.Threading

Namespace API.Core

	''' <summary>Serialization context manager is responsible for maintaining the serization context data.</summary>
	''' <remarks>This class acts as a singleton that maintains context information in the thread scope.</remarks>
	Public Class SerializationContextManager

    ''' <summary>
    ''' One named slot shared by all threads. Each thread sees only the value it stored itself.
    ''' </summary>
    Const _serializationContextSlotName As String = "__Milerel_CurrentSerializationManager"

    Private Sub New()

    End Sub

    ''' <summary>Gets or sets the current context of serialization.</summary>
    ''' <value>Current serialization context.</value>
    Public Shared Property SerializationContext() As SerializationContext
      Get
        Dim dataSlot As LocalDataStoreSlot = Thread.GetNamedDataSlot(_serializationContextSlotName)
        ' Returns Nothing on a thread that has not set a context or has cleaned it up.
        Return CType(Thread.GetData(dataSlot), SerializationContext)
      End Get
      Set(ByVal Value As SerializationContext)
        Dim dataSlot As LocalDataStoreSlot = Thread.GetNamedDataSlot(_serializationContextSlotName)
        Thread.SetData(dataSlot, Value)
      End Set
    End Property

    ''' <summary>Initializes the sernalization context.</summary>
    ''' <param name="xmlSerializationPropertyTypes">The serialization mode.</param>
    ''' <param name="startType">The type of business object being serialized.</param>
    ''' <param name="serializeInnerCollections">Specifies whether inner collctions of business objects are serialized or not.</param>
    Public Shared Sub InitializeSerializationContext(ByVal xmlSerializationPropertyTypes As XmlSerializationPropertyTypes,
                                                     ByVal startType As Type, ByVal serializeInnerCollections As Boolean)
      Dim newContext As SerializationContext

      newContext = New SerializationContext(xmlSerializationPropertyTypes,
                                            New Xml.Serialization.XmlSerializer(startType), serializeInnerCollections)

      ' Replaces any context already on this thread. There is no nesting, so an inner initialize
      ' and cleanup leave the outer caller with none.
      SerializationContextManager.SerializationContext = newContext
    End Sub

    ''' <summary>Cleans up the serialization context data.</summary>
    Public Shared Sub CleanUpSerializationContext()

      SerializationContextManager.SerializationContext = Nothing
    End Sub


  End Class
End Namespace
