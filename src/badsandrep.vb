Namespace Inventory
Public Class badsandrep

End Class
End Namespace
