Namespace Inventory
Public Class frmincoming

End Class
End Namespace
