Namespace Inventory
Public Class recvRep

End Class
End Namespace
