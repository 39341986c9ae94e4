Namespace Inventory
Public Class frmchild_inventory

End Class
End Namespace
