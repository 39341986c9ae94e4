Namespace Inventory
Public Class rtnreport

End Class
End Namespace
