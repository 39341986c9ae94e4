Namespace Inventory
Public Class frmout

End Class
End Namespace
