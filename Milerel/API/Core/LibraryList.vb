' Describes loadable libraries and finds the one that serves a given type. LibraryItem records an
' assembly's key, root namespace, file name, layer and kind. It loads the assembly from the
' application base directory the first time Assembly is read. LibraryList keeps items in insertion
' order and looks them up by position or by case-insensitive key. GetLibrary matches a type's
' parent namespace against each item's RootNamespace.
Option Explicit On
Option Strict On

Imports Milerel.DataAccess
Imports System.Reflection
Imports TIMSS.Exceptions

Namespace API.Core
    <Serializable()> _
    Public Class LibraryItem
        Implements IDisposable


        Private _Key As String
        Private _RootNamespace As String
        Private _FileName As String
        Private _Assembly As Assembly
        Private _Layer As String
        Private _LayerIndex As Integer
        Private _AssemblyType As LibraryAssemblyType

        Public Enum LibraryAssemblyType
            Generated
            Custom
        End Enum
        Public Property Key() As String
            Get
                Key = _Key
            End Get
            Set(ByVal Value As String)
                _Key = Value
            End Set
        End Property

        Public Property RootNamespace() As String
            Get
                RootNamespace = _RootNamespace
            End Get
            Set(ByVal Value As String)
                ' Trimmed because GetLibrary compares RootNamespace with an exact match; setting
                ' Nothing raises NullReferenceException at Trim.
                _RootNamespace = Value.Trim
            End Set
        End Property

        Public Property FileName() As String
            Get
                FileName = _FileName
            End Get
            Set(ByVal Value As String)
                ' Trimmed before it is joined to the base directory in Assembly.
                _FileName = Value.Trim
            End Set
        End Property

        Public Property Layer() As String
            Get
                Layer = _Layer
            End Get
            Set(ByVal Value As String)
                _Layer = Value
            End Set
        End Property

        Public Property LayerIndex() As Integer
            Get
                LayerIndex = _LayerIndex
            End Get
            Set(ByVal Value As Integer)
                _LayerIndex = Value
            End Set
        End Property

        Public Property LibraryType() As LibraryAssemblyType
            Get
                LibraryType = _AssemblyType
            End Get
            Set(ByVal Value As LibraryAssemblyType)
                _AssemblyType = Value
            End Set
        End Property

        Public ReadOnly Property Assembly() As Assembly
            Get
                ' Loads only once, after which the cached assembly is returned. A failed load is
                ' wrapped in a Major TimssException and leaves _Assembly as Nothing, so the next
                ' read tries to load again.
                If _Assembly Is Nothing Then
                    Try
                        ' A relative FileName resolves against the AppDomain base directory;
                        ' Path.Combine returns a rooted FileName unchanged.
                        Dim fullPathFileName As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, _FileName)
                        _Assembly = System.Reflection.Assembly.LoadFrom(fullPathFileName)
                    Catch ex As Exception
                        Throw New TimssException("Can not load assembly " & FileName, ex, TIMSSExceptionSeverityLevel.Major)
                    End Try
                End If
                Return _Assembly
            End Get
        End Property

        Public Function FullTypeName(ByVal strTypeName As String) As String
            ' Plain concatenation, e.g. root "Milerel.API.Member" and "Customer" give
            ' "Milerel.API.Member.Customer". The type is not checked to exist.
            FullTypeName = _RootNamespace & "." & strTypeName
        End Function
        ''' <summary>
        ''' Clears the key, namespace, file name and cached reference only. Layer, LayerIndex and
        ''' LibraryType keep their values, and an assembly already loaded stays in the AppDomain.
        ''' </summary>
        Protected Overridable Sub Dispose()
            _Key = Nothing
            _RootNamespace = Nothing
            _FileName = Nothing
            _Assembly = Nothing
        End Sub

        Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
            Me.Dispose()
        End Sub
    End Class

    <Serializable()> _
    Public Class LibraryList
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As LibraryItem
            Get
                ' An index outside 0 to Count - 1 returns Nothing instead of throwing.
                If nIndex >= 0 And nIndex < List.Count Then
                    Return CType(List(nIndex), LibraryItem)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal strKey As String) As LibraryItem
            Get
                Dim nIndex As Integer = KeyIndex(strKey)
                ' Takes the position from KeyIndex, so when two items share a key the earlier one
                ' is returned.
                If Not nIndex < 0 Then
                    Return Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Sub Add(ByVal oItem As LibraryItem)
            List.Add(oItem)
        End Sub

        Public Sub Remove(ByVal oItem As LibraryItem)
            List.Remove(oItem)
        End Sub

        Public Function Contains(ByVal strKey As String) As Boolean
            If KeyIndex(strKey) >= 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Private Function KeyIndex(ByVal strKey As String) As Integer
            Dim nRow As Integer
            For nRow = 0 To List.Count - 1
                ' Lower-cases both sides for a case-insensitive match; an item whose Key is
                ' Nothing raises NullReferenceException here.
                If CType(List.Item(nRow), LibraryItem).Key.ToLower = strKey.ToLower Then
                    Return nRow
                End If
            Next
            Return -1
        End Function

        Public Function GetLibrary(ByVal TargetType As Type) As LibraryItem
            Dim retLib As LibraryItem
            retLib = Nothing
            If Not TargetType Is Nothing Then
                Dim RootNamespace As String = String.Empty
                ' The root is the namespace minus its last segment, e.g.
                ' "Milerel.API.Core.Member" gives "Milerel.API.Core".
                Dim NamespaceRoot As String() = TargetType.Namespace.Split(New Char() {CChar(".")})
                ' With two or fewer segments RootNamespace stays empty. For example, "Milerel.API"
                ' gives "", so only an item whose RootNamespace is empty can match.
                If NamespaceRoot.Length > 2 Then
                    RootNamespace = String.Join(".", NamespaceRoot, 0, NamespaceRoot.Length - 1)
                End If
                Dim i As Integer
                For i = 0 To List.Count - 1
                    ' Case-sensitive exact comparison. The first item in list order wins, and
                    ' Nothing is returned when no item matches or TargetType is Nothing.
                    If CType(List(i), Milerel.API.Core.LibraryItem).RootNamespace = RootNamespace Then
                        retLib = CType(List(i), LibraryItem)
                        Exit For
                    End If
                Next
            End If
            Return retLib
        End Function

    End Class
End Namespace
