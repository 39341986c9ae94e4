Namespace Inventory
Public Class frmbad

End Class
End Namespace
