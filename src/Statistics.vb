Namespace Inventory
Public Class Statistics

End Class
End Namespace
