' Stand-in for the update installer (setup file) that TelvoRix downloads into My Documents and
' starts: it only records that it was started, in installer_started.txt in My Documents.
Module Program
    Sub Main(ByVal args As String())
        System.IO.File.AppendAllText(System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "installer_started.txt"), "started " & String.Join(" ", args) & System.Environment.NewLine)
    End Sub
End Module
