''' <summary>
''' Copies the date and time parts of a DateTime into public integer fields and renders them as
''' "yyyy-MM-dd HH:mm:ss". ToString rebuilds the text from the fields each time it is called, so any
''' later change to a field shows in the output; the string built at the start of the constructor is
''' never used.
''' </summary>
Public Class dateLORRONIX
    Public Jour As Integer
    Public Mois As Integer
    Public Annee As Integer
    Public Heure As Integer
    Public Min As Integer
    Public Sec As Integer

    Public Sub New(ByVal uneDate As System.DateTime)
        Dim leTMP As String = Format(Annee, "0000") & "-" & Format(Mois, "00") & "-" & Format(Jour, "00") & " " & Format(Heure, "00") & ":" & Format(Min, "00") & ":" & Format(Sec, "00")
        Me.Jour = uneDate.Day
        Me.Mois = uneDate.Month
        Me.Annee = uneDate.Year
        Me.Heure = uneDate.Hour
        Me.Min = uneDate.Minute
        Me.Sec = uneDate.Second
    End Sub
    Public Overrides Function ToString() As String
        ToString = Format(Annee, "0000") & "-" & Format(Mois, "00") & "-" & Format(Jour, "00") & " " & Format(Heure, "00") & ":" & Format(Min, "00") & ":" & Format(Sec, "00")
    End Function
End Class
