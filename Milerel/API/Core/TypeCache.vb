' Resolves API type names to types across the assemblies listed in the APILibraries configuration
' section, and memoises reflection results: types, property descriptor collections, PropertyInfo
' objects and AP schemas. The constructor reads the library list once and throws when none is
' configured; every other cache starts empty and fills on first request. Each cache is a Hashtable
' with its own lock. A cache is read without locking and filled after a second check under the
' lock, because Hashtable.Add throws on a duplicate key when two threads miss at once.
' GetAPSchema(String) chains GetAPIType into the Type overload.
Imports System.Reflection
Imports System.ComponentModel
Imports TIMSS.Collections
Imports TIMSS.Configuration
Imports TIMSS.Exceptions
Imports TIMSS.Logging
Imports TIMSS.Shared.Configuration
Imports System.Xml
Imports TIMSS.Web.Shared
Imports System.Text

Namespace API.Core
	<Serializable()>
	Public Class TypeCache
        Implements IDisposable
        ''' <summary>
        ''' Built once by LoadLibraries in configuration order; GetAPIType walks it in that order.
        ''' </summary>
        Private _Libraries As LibraryList
		''' <summary>
		''' Maps the name passed to GetAPIType to the resolved Type, or to Nothing. Keys are
		''' case-sensitive although the type search is not, so "person" and "Person" become separate
		''' entries.
		''' </summary>
		Private _Classes As Hashtable
        Private _Layers As ArrayList ' holds all of the assembly layers in order from customization to generated
        ' timss type cache variables
		Private _Properties As Hashtable
        ''' <summary>
        ''' Keys have the form "&lt;type full name&gt;_&lt;property name&gt;", for example
        ''' "A.Person_Name"; values may be Nothing.
        ''' </summary>
        Private _PropertyInfos As Hashtable
        Private _APSchemas As Hashtable

        Public Sub New()
            _Classes = New Hashtable()
            _Properties = New Hashtable()
            _PropertyInfos = New Hashtable()
            _APSchemas = New Hashtable()
            _Layers = New ArrayList()
            LoadLibraries()
        End Sub

        ''' <summary>
        ''' Hands out the live Hashtable rather than a copy, so a caller's changes bypass the locks
        ''' and affect every later lookup.
        ''' </summary>
        Public ReadOnly Property APSchemas As Hashtable
            Get
                Return _APSchemas
            End Get
        End Property

        Public ReadOnly Property Libraries As LibraryList
            Get
                Return _Libraries
            End Get
        End Property

        Public ReadOnly Property Properties As Hashtable
            Get
                Return _Properties
            End Get
        End Property

        Public ReadOnly Property PropertyInfos As Hashtable
            Get
                Return _PropertyInfos
            End Get
        End Property
        ' private lock objects
		Private _PLock As New Object()
        ''' <summary>
        ''' One lock per cache: _PLock for Properties, _PILock for PropertyInfos, _ALock for
        ''' APSchemas and _CsLock for _Classes. Filling one cache never blocks another.
        ''' </summary>
        Private _PILock As New Object()
        Private _ALock As New Object()
        Private _CsLock As New Object()

        Public Function GetPropertyInfo(ByVal oType As Type, ByVal propertyName As String, Optional ByVal returnType As Type = Nothing) As System.Reflection.PropertyInfo
            Dim key As String = String.Format("{0}_{1}", oType.FullName, propertyName)
            If (Not PropertyInfos.ContainsKey(key)) Then
                SyncLock _PILock
                    ' thread double check
                    If (Not PropertyInfos.ContainsKey(key)) Then
                        ' GetProperty(String) sees public instance and static properties. A
                        ' missing one is cached as Nothing, so later calls return Nothing without
                        ' reflecting again.
                        Dim pi As System.Reflection.PropertyInfo = oType.GetProperty(propertyName)
                        PropertyInfos.Add(key, pi)
                    End If
                End SyncLock
            End If

            Return CType(PropertyInfos(key), System.Reflection.PropertyInfo)
        End Function

        ''' <summary>
        ''' A type can supply its own collection through a public static method named
        ''' PropertyDescriptors, called with no arguments; FlattenHierarchy also finds one declared
        ''' on a base class. Its result must be a PropertyDescriptorCollection, or the cast throws.
        ''' </summary>
        Public Function GetProperties(ByVal oType As Type) As PropertyDescriptorCollection
            If (Not Properties.ContainsKey(oType.FullName)) Then
                SyncLock _PLock
                    ' thread double check
                    If (Not Properties.Contains(oType.FullName)) Then
                        ' try to load property descriptors for the class
                        Dim oMethod As MethodInfo = oType.GetMethod("PropertyDescriptors", (BindingFlags.Public Or (BindingFlags.Static Or BindingFlags.FlattenHierarchy)))
                        Dim objProperties As PropertyDescriptorCollection
                        If (oMethod Is Nothing) Then
                            ' none exist, create the collection
                            objProperties = TypeDescriptor.GetProperties(oType)
                        Else
                            objProperties = CType(oMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
                        End If
                        Properties.Add(oType.FullName, objProperties)
                    End If
                End SyncLock
            End If

            Return CType(Properties(oType.FullName), PropertyDescriptorCollection)
        End Function

        ''' <summary>
        ''' An empty attribute array leaves the key as the bare full name. This overload then shares
        ''' its entry with the one-argument overload, and whichever runs first decides the stored
        ''' collection.
        ''' </summary>
        Public Function GetProperties(ByVal oType As Type, ByVal attr() As Attribute) As PropertyDescriptorCollection
            ' For "A.Person" with a BrowsableAttribute(True) the key is
            ' "A.Person_System.ComponentModel.BrowsableAttribute:1"; the attribute types, their
            ' hash codes and their order go into the key.
            Dim keyString As New StringBuilder(oType.FullName)
            For Each a As Attribute In attr
                keyString.Append("_")
                keyString.Append(a.GetType().FullName)
                keyString.Append(":")
                keyString.Append(a.GetHashCode())
            Next
            Dim key As String = keyString.ToString()

            If (Not Properties.ContainsKey(key)) Then
                SyncLock _PLock
                    ' thread double check
                    If (Not Properties.Contains(key)) Then
                        Dim objProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(oType, attr)
                        Properties.Add(key, objProperties)
                    End If
                End SyncLock
            End If

            Return CType(Properties(key), PropertyDescriptorCollection)
        End Function

        ''' <summary>
        ''' A name that no library holds resolves to Nothing, and reading FullName in the Type
        ''' overload then throws NullReferenceException.
        ''' </summary>
        Public Function GetAPSchema(ByVal TargetCollection As String) As Schema
            Return GetAPSchema(GetAPIType(TargetCollection))
        End Function

        Public Function GetAPSchema(ByVal oType As Type) As Schema
            Dim key As String = oType.FullName

            If (Not APSchemas.Contains(key)) Then
                SyncLock _ALock
                    ' thread double check
                    If (Not APSchemas.Contains(key)) Then
                        ' Each type costs one GetCollection call with a fresh BusinessContext;
                        ' afterwards its Schema is served from the cache.
                        APSchemas.Add(key, [Global].GetCollection(New BusinessContext(), oType).Schema)
                    End If
                End SyncLock
            End If
            Return CType(APSchemas(key), Schema)
        End Function

        Public Function GetAPIType(ByVal strTypeName As String) As Type
            Dim asm As System.Reflection.Assembly
            Dim strFullName As String
            Dim oType As Type = Nothing
            ' Every library is searched (the name match ignores case) and the most derived class
            ' holding the name wins, so a Base or Community class that extends the generated
            ' one is handed out in its place whatever the configured order.
            If (Not _Classes.Contains(strTypeName)) Then
                SyncLock _CsLock
                    ' thread double check
                    If (Not _Classes.Contains(strTypeName)) Then
                        For i As Integer = 0 To _Libraries.Count - 1
                            ' we need to iterate though all of the layers for this type
                            strFullName = _Libraries(i).FullTypeName(strTypeName)
                            asm = _Libraries(i).Assembly
                            If (Not asm Is Nothing) Then
                                Dim oFound As Type = asm.GetType(strFullName, False, True)
                                ' A Generated library yields G.Person, then a Custom one yields
                                ' C.Person, which inherits it, so C.Person replaces it. A later
                                ' match that does not derive from the current pick is ignored, so
                                ' among unrelated matches the earliest library wins.
                                If oFound IsNot Nothing AndAlso (oType Is Nothing OrElse oFound.IsSubclassOf(oType)) Then
                                    oType = oFound
                                End If
                            End If
                        Next
                        ' Stored even when Nothing, so an unknown name is searched for only once.
                        _Classes.Add(strTypeName, oType)
                    End If
                End SyncLock
            End If

            Return CType(_Classes(strTypeName), Type)
        End Function

        ''' <summary>
        ''' Reads every "Item" element at any depth under the section; a missing attribute reads as
        ''' an empty string. Only a Type of exactly "Generated" marks a generated library; any other
        ''' value, or none, means Custom.
        ''' </summary>
        Private Sub LoadLibraries()
            _Libraries = New LibraryList
            Dim node As XmlElement = CType(TIMSS.Configuration.Settings.GetSection("APILibraries"), XmlElement)
            If Not node Is Nothing Then
                For Each item As XmlElement In node.GetElementsByTagName("Item")
                    Dim obj As New LibraryItem
                    With obj
                        .Key = item.GetAttribute("Name")
                        .RootNamespace = item.GetAttribute("RootNamespace")
                        .FileName = item.GetAttribute("FileName")
                        .Layer = item.GetAttribute("Layer")
                        If _Layers.Contains(.Layer) = False Then _Layers.Add(.Layer)
                        ' LayerIndex is the first-seen position before the reversal below. Layers
                        ' Generated, Base and Custom get 0, 1 and 2, while _Layers ends as Custom,
                        ' Base, Generated.
                        .LayerIndex = _Layers.IndexOf(.Layer)
                        If item.GetAttribute("Type") = "Generated" Then
                            .LibraryType = LibraryItem.LibraryAssemblyType.Generated
                        Else
                            .LibraryType = LibraryItem.LibraryAssemblyType.Custom
                        End If
                    End With
                    _Libraries.Add(obj)
                Next
            End If
            ' by reversing the array of layers, we automatically have the array sorted in the right order
            _Layers.Reverse()
            ' timss type cache: if there are no libraries configured, throw an error
            If _Libraries.Count = 0 Then
                ' A missing section also ends here, since the list stays empty, and the exception
                ' escapes the constructor.
                Throw New TimssException("No API libaries configured.", TIMSSExceptionSeverityLevel.Critical)
            End If
        End Sub
		
		''' <summary>
		''' Drops the library, type and descriptor caches, but PropertyInfos, APSchemas and _Layers
		''' stay. GetAPIType and GetProperties must not be called afterwards.
		''' </summary>
		Friend Overridable Sub Dispose() Implements IDisposable.Dispose
			_Libraries = Nothing
			_Classes = Nothing
            _Properties = Nothing
        End Sub
	End Class
End Namespace
