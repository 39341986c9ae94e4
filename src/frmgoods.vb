Namespace Inventory
Public Class frmgoods

End Class
End Namespace
