Namespace Inventory
Public Class Supact

End Class
End Namespace
