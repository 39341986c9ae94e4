Namespace Inventory
Public Class frmcustomers

End Class
End Namespace
