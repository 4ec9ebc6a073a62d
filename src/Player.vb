''' <summary>
''' Window that shows a finished download in its media player control.
''' </summary>
Public Class Player

End Class
