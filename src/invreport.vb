Namespace Inventory
Public Class invreport

End Class
End Namespace
