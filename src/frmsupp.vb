Namespace Inventory
Public Class frmsupp

End Class
End Namespace
