Namespace Inventory
Public Class invfrep

End Class
End Namespace
