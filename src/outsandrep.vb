Namespace Inventory
Public Class outsandrep

End Class
End Namespace
