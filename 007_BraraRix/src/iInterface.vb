' Reads the interface section of the exchange file: its name, type, requested web-service command,
' transaction id, the PMS block and the optician block. The optician fields are filled into the
' existing Opticien instance, so callers can read them through this object. iType and appelWS keep
' their enum defaults when their element is missing or its value is not recognised.
Imports System.Xml

Public Class iInterface
#Region "Déclaration des variables"

    Public nomInterface As String = ""
    ''' <summary>
    ''' Defaults to LOGON, the first enum value, which is also what stays when the file names an
    ''' interface that is rejected below.
    ''' </summary>
    Public iType As eTypeInterface
    Public appelWS As eTypeCommande
    Public idTransaction As String = ""
    Public nomPMS As String = ""
    Public versionPMS As String = ""
    Public catVerre As String = ""
    Public Opticien As New iOpticien

#End Region

#Region "Enumération"
    Enum eTypeCommande
        LOAD
        INCOMPLETE
        DELETE
        STATUS
        ECRITURE
        LECTURE
        CREATE
    End Enum

#End Region
    Public Enum eTypeInterface
        LOGON
        SEIKO
        ICOM
        ACEP
        HOYAILOG
    End Enum

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iInterface
        Dim XmlNoeudInt As XmlNode
        Dim XmlNoeudOpticien As XmlNode

        For Each XmlNoeudInt In xRoot.ChildNodes
            Select Case XmlNoeudInt.Name
                Case "nomInterface"
                    Me.nomInterface = XmlNoeudInt.InnerText
                Case "iType"
                    ' This match is case-sensitive and accepts only LOGON, ACEP and HOYAILOG.
                    ' SEIKO and ICOM exist in the enum but take the Else branch.
                    Select Case XmlNoeudInt.InnerText
                        Case "LOGON"
                            Me.iType = eTypeInterface.LOGON
                        Case "ACEP"
                            Me.iType = eTypeInterface.ACEP
                        Case "HOYAILOG"
                            Me.iType = eTypeInterface.HOYAILOG
                        ' The user sees the message box and parsing continues with iType
                        ' unchanged.
                        Case Else : MsgBox("Interface -" & XmlNoeudInt.InnerText & "- non implémentée")
                    End Select
                Case "appelWS" 'C'est ici que l'on défini les méthodes
                    ' Upper-casing makes the command case-insensitive, so "load" and "Load" both
                    ' give LOAD. An unknown value shows no message and leaves the default LOAD.
                    Select Case XmlNoeudInt.InnerText.ToUpper
                        Case "DELETE"
                            Me.appelWS = eTypeCommande.DELETE
                        Case "LOAD"
                            Me.appelWS = eTypeCommande.LOAD
                        Case "STATUS"
                            Me.appelWS = eTypeCommande.STATUS
                        Case "INCOMPLETE"
                            Me.appelWS = eTypeCommande.INCOMPLETE
                        Case "LECTURE"
                            Me.appelWS = eTypeCommande.LECTURE
                        Case "ECRITURE"
                            Me.appelWS = eTypeCommande.ECRITURE
                        Case "CREATE"
                            Me.appelWS = eTypeCommande.CREATE
                    End Select
                Case "idTransaction"
                    Me.idTransaction = XmlNoeudInt.InnerText
                Case "PMS"
                    ' The PMS element is a container: nomPMS, versionPMS and catVerre are its
                    ' children, not siblings of the other interface elements. iOptimum later uses
                    ' catVerre as a database file path.
                    For Each XmlNoeudOpticien In XmlNoeudInt.ChildNodes
                        Select Case XmlNoeudOpticien.Name
                            Case "nomPMS"
                                Me.nomPMS = XmlNoeudOpticien.InnerText
                            Case "versionPMS"
                                Me.versionPMS = XmlNoeudOpticien.InnerText
                            Case "catVerre"
                                Me.catVerre = XmlNoeudOpticien.InnerText
                        End Select
                    Next
                Case "opticien"
                    ' The return value is discarded because the method fills the same Opticien
                    ' instance in place.
                    Opticien.f_traiteNoeud(XmlNoeudInt)
            End Select
        Next
        Return Me
    End Function
End Class
