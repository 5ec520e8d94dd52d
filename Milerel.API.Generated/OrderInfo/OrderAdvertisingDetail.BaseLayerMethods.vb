' Unlike the LinkedProductId property setter, SetLinkedProductId always throws
' NotImplementedException unless a subclass overrides it.
Namespace OrderInfo
    Partial Public Class OrderAdvertisingDetail

        Public Overridable Sub SetLinkedProductId(value As Int64)
            Throw New System.NotImplementedException(" SetLinkedProductId is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
    End Class
End Namespace
