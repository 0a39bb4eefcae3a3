''' <summary>
''' Declares ucEditParams with an empty body; it adds no members.
''' </summary>
Public Class ucEditParams

End Class
