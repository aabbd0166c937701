''' <summary>
''' Status window. Form1 writes its whole log to StatusBar; the window is shown only when the ini
''' has a "statusbar" line.
''' </summary>
Public Class Form2

End Class
