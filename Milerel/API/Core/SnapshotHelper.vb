' Turns a business object or collection into an XML string. It sets a thread-scoped serialization
' context, runs XmlSerializer over the object's runtime type, then clears the context. Any failure
' comes back as a message string instead of an exception.
Imports System.Text
Imports System.IO
Imports Milerel.API.Core
Imports TIMSS.Diagnostics

Namespace API.Core
  ''' <summary>Contains methods that take snapshots of business objects.</summary>
  Public Class SnapshotHelper
    Private Sub New()

    End Sub

    ''' <summary>Serializes a parameter into XML snapshot.</summary>
    ''' <param name="businessObjectOrBusinessObjectCollection">The object (business object or business object collection) to be serialized.</param>
    Public Shared Function TakeSnapshot(ByVal businessObjectOrBusinessObjectCollection As Object, serializeNestedEntities As Boolean) As String
      Dim serializer As Xml.Serialization.XmlSerializer
      Dim textWriter As StringWriter
      Dim xmlSnapshotText As String

      Try
        ' Thrown inside the Try, so a null argument also ends up as the returned message text.
        If businessObjectOrBusinessObjectCollection Is Nothing Then Throw New ArgumentNullException("businessObjectOrBusinessObjectCollection")

        ' Set before Serialize so the context is available on this thread during serialization;
        ' serializeNestedEntities becomes its inner-collection flag.
        SerializationContextManager.InitializeSerializationContext(XmlSerializationPropertyTypes.All, businessObjectOrBusinessObjectCollection.GetType(),
                                                                   serializeNestedEntities)
        serializer = New Xml.Serialization.XmlSerializer(businessObjectOrBusinessObjectCollection.GetType())

        textWriter = New StringWriter()
        serializer.Serialize(textWriter, businessObjectOrBusinessObjectCollection)
        xmlSnapshotText = textWriter.ToString()

        Return xmlSnapshotText
      Catch ex As Exception
        Dim exceptionAsString = New StringBuilder()
        DiagnosticsServices.UnwrapExceptionStack(ex, exceptionAsString)
        Return "Sorry, the snapshot could not be taken due to the following cause: " + exceptionAsString.ToString()
      Finally
        ' Runs on success and failure alike, so the thread slot never keeps a stale context for
        ' later calls.
        SerializationContextManager.CleanUpSerializationContext()
      End Try

    End Function
  End Class
End Namespace
