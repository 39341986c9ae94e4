Namespace Inventory
Public Class returnsreport

End Class
End Namespace
