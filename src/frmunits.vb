Namespace Inventory
Public Class frmunits

End Class
End Namespace
