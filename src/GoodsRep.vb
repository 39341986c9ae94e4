Namespace Inventory
Public Class GoodsRep

End Class
End Namespace
