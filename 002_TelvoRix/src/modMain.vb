''' <summary>
''' Holds the parameter file path that frmMain takes from the command line.
''' </summary>
Module modMain

    Public Property fichierInterface As String = String.Empty

End Module
