Namespace Inventory
Public Class frmreturns

End Class
End Namespace
