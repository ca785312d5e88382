''' <summary>
''' A form class that adds no members or handlers of its own.
''' </summary>
Public Class frmRepView

End Class
