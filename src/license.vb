''' <summary>
''' Shows the licence terms that the main window states, read-only.
''' </summary>
Public Class license
End Class
