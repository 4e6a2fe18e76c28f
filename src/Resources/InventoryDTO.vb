' Plain data record for one inventory entry, filled by the inventory service and returned to
' callers.
Namespace Resources
    Public Class InventoryDTO
        Public Property Id As Integer
        Public Property Year As Integer
        Public Property Make As String
        Public Property Model As String
        Public Property Color As String
        Public Property Quatity As Integer
    End Class
End Namespace
