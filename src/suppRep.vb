Namespace Inventory
Public Class suppRep

End Class
End Namespace
