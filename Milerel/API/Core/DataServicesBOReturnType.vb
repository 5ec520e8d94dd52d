Namespace API.Core
    ''' <summary>
    ''' Read-only result of a collection fetch. All three values are fixed by the constructor.
    ''' </summary>
    <Serializable()> _
    Public Class DataServicesBOReturnType
        Private _FetchedFromCache As Boolean
        Private _BOC As BusinessObjectCollection
        Private _IsReadOnlyEntity As Boolean

        ''' <summary>
        ''' Stores the three arguments without checking them, so a Nothing collection is kept and
        ''' later returned as it is.
        ''' </summary>
        Public Sub New(ByVal FetchedFromCache As Boolean, ByVal BOC As BusinessObjectCollection, ByVal IsReadOnlyEntity As Boolean)
            _FetchedFromCache = FetchedFromCache
            _BOC = BOC
            _IsReadOnlyEntity = IsReadOnlyEntity
        End Sub

        ''' <summary>
        ''' Nothing here sets this flag after construction, so it always reports the value first
        ''' passed in.
        ''' </summary>
        Public ReadOnly Property FetchedFromCache() As Boolean
            Get
                Return _FetchedFromCache
            End Get
        End Property

        Public ReadOnly Property IsReadOnlyEntity() As Boolean
            Get
                Return _IsReadOnlyEntity
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored reference rather than a copy, so changes a caller makes to the
        ''' collection's contents are seen by every holder.
        ''' </summary>
        Public ReadOnly Property BOC() As BusinessObjectCollection
            Get
                Return _BOC
            End Get
        End Property
    End Class
End Namespace
