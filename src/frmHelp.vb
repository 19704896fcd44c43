''' <summary>
''' Tells how to use the main window; opened with F1 and closed with its Close button.
''' </summary>
Public Class frmHelp

End Class
