' Stand-in for the ACEP centring station program (centerer4.exe), which 007_BraraRix starts with /i
' after writing its PMS2OMA file. It reads that file and answers with an OMA2PMS file holding the
' client and a fixed set of measures, as the station does once the measure is taken.
' Settings (AcepSmartCenter.exe.config, appSettings): PMS2OMA and OMA2PMS = full paths of both files.
Imports System.Collections.Generic
Imports System.Configuration
Imports System.IO

Module SmartCenter
    Function Main(args As String()) As Integer
        Dim pms2oma As String = ConfigurationManager.AppSettings("PMS2OMA")
        Dim oma2pms As String = ConfigurationManager.AppSettings("OMA2PMS")
        If Array.IndexOf(args, "/i") < 0 OrElse Not File.Exists(pms2oma) Then Return 1
        Dim client As New Dictionary(Of String, String)
        For Each ligne As String In File.ReadAllLines(pms2oma)
            Dim i As Integer = ligne.IndexOf("="c)
            If i > 0 Then client(ligne.Substring(0, i)) = ligne.Substring(i + 1)
        Next
        Dim valeur = Function(k As String) If(client.ContainsKey(k), client(k), "")
        Dim lignes As String() = {
            "IDCLIENT=" & valeur("IDCLIENT"), "NAME=" & valeur("NAME"), "FIRSTNAME=" & valeur("FIRSTNAME"),
            "SMARTCLIENTINDEX=1", "_CENTERERSTATUS=OK", "LENSTYPE=" & valeur("LENSTYPE"),
            "EYELENSDISTANCE=12", "FRAMEBRIDGEWIDTH=18", "FRAMELENSWIDTH=52", "FRAMELENSHEIGHT=40",
            "FRAMEPANTOSCOPICANGLE=8", "FRAMECURVATURE=5",
            "RIGHTPD=32", "LEFTPD=31", "RIGHTCLOSEPD=30", "LEFTCLOSEPD=29", "RIGHTHEIGHT=22", "LEFTHEIGHT=21",
            "MINRIGHTDIAMETER=" & valeur("MINRIGHTDIAMETER"), "MINLEFTDIAMETER=" & valeur("MINLEFTDIAMETER")}
        File.WriteAllText(oma2pms, String.Join(Environment.NewLine, lignes) & Environment.NewLine)
        Return 0
    End Function
End Module
