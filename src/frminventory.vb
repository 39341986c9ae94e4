Namespace Inventory
Public Class frminventory

End Class
End Namespace
