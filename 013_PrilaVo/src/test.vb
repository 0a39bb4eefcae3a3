''' <summary>
''' Plain window opened by the "test" caller.
''' </summary>
Public Class test

End Class
