' Declares an empty class that the dayview and list print-settings dialogs both inherit from.
Namespace Dialogs
Public Class dlgDefault

End Class
End Namespace
