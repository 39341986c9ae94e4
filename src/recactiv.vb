Namespace Inventory
Public Class recactiv

End Class
End Namespace
