''' <summary>
''' Gathers login values: the security key read through Parametre, plus the account number, login
''' and password of the optician behind the given iOptimum. The country code is fixed to "fr" and
''' the format code to "edi". clear resets every field to an empty string.
''' </summary>
Public Class loginData

    Public secKey As String = ""
    Public user As String = ""
    Public login As String = ""
    Public pwd As String = ""
    Public formatCode As String = ""
    Public countryCode As String = ""

    Public Sub New(ByVal O As iOptimum)
        Me.secKey = Parametre.f_getParam(Parametre.eParam.obnovikSecurityKey)
        Me.user = O.Interf.Opticien.numeroCompte
        Me.login = O.Interf.Opticien.login
        Me.pwd = O.Interf.Opticien.passWord
        Me.countryCode = "fr"
        Me.formatCode = "edi"
    End Sub

    Public Sub clear()
        Me.secKey = ""
        Me.user = ""
        Me.login = ""
        Me.pwd = ""
        Me.formatCode = ""
        Me.countryCode = ""

    End Sub


End Class
