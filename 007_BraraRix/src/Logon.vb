' Runs one logon web-service exchange for an order and turns its outcome into a response XML file.
' f_start dispatches on the command the interface data requests. INCOMPLETE posts a calculation
' document built from the order and then calls LogonGui on the returned transaction id; LOAD calls
' LogonGui on an id already known; DELETE and STATUS post a short request naming the transaction.
' Each handler fills a Stockage with a return code and file paths, and f_createReturnFile reads
' these back to write the transaction, lens and frame sections. Request, response and return files
' sit at fixed parameter-defined paths and are deleted or overwritten on each call, so every call
' replaces the previous call's files.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data
Imports System.Net
Imports System.IO
Imports DRAVOVIA.LogonAssistant

Public Class Logon
    Private Enum eNoeud As Integer
        TRANSACTION = 0
    End Enum
    ''' <summary>
    ''' Enumeration des parametres de l'URI lors de envoie des requetes
    ''' </summary>
    Friend Enum eUrlParam As Integer
        ''' <summary>
        ''' f_callWebService maps each value to one of the query-string constants below; a value
        ''' outside its Select sends the bare URI.
        ''' </summary>
        eLoad = 0
        eIncomplete = 1
        eDelete = 2
        eStatus = 3
    End Enum
    ''' <summary>
    ''' Code supplementaire concernant l'URI du WebService Logon
    ''' </summary>
    Friend Const cLOAD As String = "?load&versionOut=1.5.1"
    ''' <summary>
    ''' Each constant is appended as is to the logonURI parameter value, so that value is expected
    ''' to end before any query string of its own; only the INCOMPLETE suffix declares an input
    ''' version.
    ''' </summary>
    Friend Const cINCOMPLETE As String = "?incomplete&versionIn=1.5.1&versionOut=1.5.1&infoOut=0.3"
    Friend Const cDELETE As String = "?delete&infoOut=0.3"
    Friend Const cSTATUS As String = "?status&infoOut=0.3"
    ''' <summary>
    ''' Demarrage de le liaison en Piloté par le Logon, s'il y a lieu.
    ''' </summary>
    Friend Function f_start(ByVal Optimum As iOptimum) As String

        ' S starts as a fresh Stockage so that an appelWS value matching no case still reaches
        ' f_createReturnFile with an object rather than Nothing.
        Dim S As New Stockage

        Dim nomFichier As String = ""
        'Un demmarrage sans Fichier de réponse n'a pas de sens. 
        Select Case Optimum.Interf.appelWS
            Case iInterface.eTypeCommande.INCOMPLETE
                S = f_INCOMPLETE(Optimum)
            Case iInterface.eTypeCommande.LOAD
                S = f_LOAD(Optimum)
            Case iInterface.eTypeCommande.DELETE
                S = f_DELETE(Optimum)
            Case iInterface.eTypeCommande.STATUS
                S = f_STATUS(Optimum)
        End Select

        ' Return codes "0" and "1" are the ones whose non-empty file paths are passed to
        ' pf_afficheForm, each path given as both arguments, and only when p_affichageFenetres is
        ' set.
        If S.Retour = 0.ToString OrElse S.Retour = 1.ToString Then
            If p_affichageFenetres Then
                If S.b2bOpticFile.Length > 0 Then _
                    pf_afficheForm(S.b2bOpticFile, S.b2bOpticFile)
                If S.b2bOpticInfoFile.Length > 0 Then _
                    pf_afficheForm(S.b2bOpticInfoFile, S.b2bOpticInfoFile)
                If S.b2bOpticLensFile.Length > 0 Then _
                    pf_afficheForm(S.b2bOpticLensFile, S.b2bOpticLensFile)
            End If
        ElseIf S.Retour = 2.ToString Then
        End If


        ' The return file is written whatever the return code, so the caller gets its path, or an
        ' empty string when an existing return file could not be deleted.
        nomFichier = Me.f_createReturnFile(Optimum, S)

        Return nomFichier
    End Function
    ''' <summary>
    ''' Traitement lié à la commande INCOMPLETE
    ''' </summary>
    Private Function f_INCOMPLETE(ByVal Optimum As iOptimum) As Stockage
        Dim Stock As New Stockage
        Stock.typeAppel = iInterface.eTypeCommande.INCOMPLETE
        Dim repStock As String = ""
        Dim xmlFirstFile As String = ""
        Dim idTransaction As String = ""
        ' repTravail ends with a backslash for LogonGui, while the file paths built below add
        ' their own separator to the bare directory.
        Dim repTravail As String = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\"
        Dim xmlreponse As String = ""
        Dim rep As New Reponse
        ' The request file path is posted with the INCOMPLETE query; xmlreponse receives the local
        ' path of the saved reply, not its content.
        xmlFirstFile = Me.f_createXmlFirstFile(Optimum)
        xmlreponse = Me.f_callWebService(xmlFirstFile, Optimum, eUrlParam.eIncomplete)

        ' The saved reply is read as a logon reply; its idTransaction decides whether LogonGui
        ' runs at all.
        rep.f_getObject(xmlreponse, iInterface.eTypeInterface.LOGON)
        ' Retour starts at "2" so that a reply carrying no transaction id, including a call that
        ' got no reply, is reported through the interface-error case of f_ajouteTransaction.
        Stock.Retour = "2"

        If rep.idTransaction.Length > 0 Then
            Dim interf As New DRAVOVIA.LogonAssistant.Logon
            Dim Status As New DRAVOVIA.LogonAssistant.Status
            ' LogonGui receives the transaction id and the working directory, and its State
            ' becomes the return code compared below.
            Status = interf.LogonGui(rep.idTransaction, repTravail)
            Stock.Retour = Status.State

            If Status.State = DRAVOVIA.LogonAssistant.Status.StatusError.Success Then 'Retour sans erreur
                ' On success the three result files are expected at
                ' <logonDirectory>\<id>-b2bOpticInfo.xml, -b2bOptic.xml and
                ' -b2bOpticLensDescription.xml; an id of 123 gives "...\123-b2bOptic.xml", which
                ' f_createReturnFile later loads for lenses and frame.
                Stock.b2bOpticInfoFile = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\" & rep.idTransaction & "-b2bOpticInfo.xml"
                Stock.b2bOpticFile = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\" & rep.idTransaction & "-b2bOptic.xml"
                Stock.b2bOpticLensFile = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\" & rep.idTransaction & "-b2bOpticLensDescription.xml"
            ElseIf Status.State = DRAVOVIA.LogonAssistant.Status.StatusError.Canceled Then 'Operateur à annulé
                ' On cancel the info file is the web-service reply, so the transaction block takes
                ' its id, status and any errorCode from that reply.
                Stock.b2bOpticInfoFile = xmlreponse
            ElseIf Status.State = DRAVOVIA.LogonAssistant.Status.StatusError.Incomplete Then 'Problement d'Applicatif
                Stock.b2bOpticInfoFile = xmlreponse
            End If
        Else
            If rep.errorCode = "" Then  'Erreur avec Message()


            End If
            ' With no transaction id the reply path again serves as info file, so an errorCode it
            ' carries is copied into the return file by f_ajouteTransaction.
            Stock.b2bOpticInfoFile = xmlreponse

        End If
        Return Stock
    End Function
    ''' <summary>
    ''' Traitement lié a la commande LOAD
    ''' </summary>
    Private Function f_LOAD(ByVal Optimum As iOptimum) As Stockage
        Dim Stock As New Stockage
        Stock.typeAppel = iInterface.eTypeCommande.LOAD
        Dim Status As New DRAVOVIA.LogonAssistant.Status
        Dim repStock As String = ""
        Dim xmlLoadFile As String = ""
        Dim repTravail As String = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\"
        Dim interf As New DRAVOVIA.LogonAssistant.Logon

        ' LOAD makes no web-service call; LogonGui is called directly on the transaction id held
        ' by the interface data.
        Status = interf.LogonGui(Optimum.Interf.idTransaction, repTravail)
        Stock.Retour = Status.State

        ' No file paths are assigned here for a state other than success.
        If Status.State = DRAVOVIA.LogonAssistant.Status.StatusError.Success Then 'Retour sans erreur
            Stock.b2bOpticInfoFile = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\" & Optimum.Interf.idTransaction & "-b2bOpticInfo.xml"
            Stock.b2bOpticFile = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\" & Optimum.Interf.idTransaction & "-b2bOptic.xml"
            Stock.b2bOpticLensFile = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\" & Optimum.Interf.idTransaction & "-b2bOpticLensDescription.xml"
        End If
        Return Stock
    End Function
    ''' <summary>
    ''' Traitement lié a la commande DELETE
    ''' </summary>
    Private Function f_DELETE(ByVal Optimum As iOptimum) As Stockage
        Dim Stock As New Stockage
        Stock.typeAppel = iInterface.eTypeCommande.DELETE
        Dim xmlRequest As String = ""
        ' DELETE and STATUS post the same request document; only the query suffix passed to
        ' f_callWebService differs.
        xmlRequest = Me.f_createXmlRequestFile(Optimum)

        ' Retour is always "0" here, so the outcome reported depends on what the reply file holds,
        ' read back through b2bOpticInfoFile.
        Stock.Retour = 0.ToString
        ' f_callWebService returns the reply path even when no reply arrived, in which case the
        ' file has been removed, and an empty string when the request file is missing.
        Stock.b2bOpticInfoFile = Me.f_callWebService(xmlRequest, Optimum, eUrlParam.eDelete)

        Return Stock
    End Function
    ''' <summary>
    ''' Traitement lié a la commande STATUS
    ''' </summary>
    Private Function f_STATUS(ByVal Optimum As iOptimum) As Stockage
        Dim Stock As New Stockage
        Stock.typeAppel = iInterface.eTypeCommande.STATUS
        Dim xmlRequest As String = ""
        xmlRequest = Me.f_createXmlRequestFile(Optimum)

        Stock.Retour = 0.ToString
        Stock.b2bOpticInfoFile = Me.f_callWebService(xmlRequest, Optimum, eUrlParam.eStatus)

        Return Stock
    End Function

    ''' <summary>
    ''' Création du ou des fichiers de retour, suivant l'origine des données (LOGON ou OPTIMUM)
    ''' Le fichier de retour est crée à l'emplacement défini par le paramétre LORRONIX_Response du module de paramétrage (fichier de noms)
    ''' </summary>
    ''' <param name="O">Données de la transaction</param>
    ''' <param name="S">Objet donnant une vision localisé du retour de l'opération LOGON</param>
    Private Function f_createReturnFile(ByVal O As iOptimum, ByVal S As Stockage) As String

        ' rep is a fresh Reponse here; its errorCode, together with a non-empty b2bOpticFile path,
        ' decides whether the lens and frame sections are written.
        Dim rep As New Reponse

        ' The return file path comes straight from a parameter, so each call replaces the previous
        ' return file.
        Dim xmlFichier As String = Parametre.f_getParam(Parametre.eParam.LORRONIX_Response)
        Dim dtNow As DateTime = Now

        Dim W As XmlWriter
        Dim xs_s As XmlWriterSettings

        Dim histDate As String = Format(Year(dtNow), "0000") & "-" & Format(Month(dtNow), "00") & "-" & Format(Day(dtNow), "00") & " " & _
                                 Format(Hour(dtNow), "00") & ":" & Format(Minute(dtNow), "00") & ":" & Format(Second(dtNow), "00")

        Dim B2B As b2bOptic

        xs_s = New XmlWriterSettings()
        With xs_s
            .Indent = True
            .NewLineOnAttributes = False
            .Encoding = System.Text.Encoding.UTF8
        End With

        ' Deleting first means a locked file stops the method with a message and an empty result
        ' before anything is written.
        If File.Exists(xmlFichier) Then
            Try
                File.Delete(xmlFichier)
            Catch ex As Exception
                MsgBox(ex.Message())
                Return ""
            End Try
        End If
        B2B = New b2bOptic
        ' B2B is filled only when the lens result file exists; otherwise it stays as newly
        ' constructed.
        If File.Exists(S.b2bOpticFile) Then
            B2B.f_getObject(S.b2bOpticFile)
        End If
        ' XmlTextWriter.Create is the shared XmlWriter.Create, so W is a settings-driven writer
        ' with indentation and UTF-8 output.
        W = XmlTextWriter.Create(xmlFichier, xs_s)
        Using W
            W.WriteStartElement("optimumResponse")
            Call f_ajouteTransaction(W, O, S)
            ' verres wraps one verre per lens, and monture follows it as a sibling inside
            ' optimumResponse.
            If rep.errorCode.Length = 0 AndAlso S.b2bOpticFile.Length > 0 Then
                W.WriteStartElement("verres")
                Call f_ajouteVerres(W, O, S, B2B)
                W.WriteEndElement()
                Call f_ajouteMonture(W, O, S, B2B)
            End If
            W.WriteEndElement()
            W.Flush()
            W.Close()
        End Using

        Return xmlFichier

    End Function
    ''' <summary>
    ''' Writes the transaction element, taking its data either from the info file named in S or from
    ''' the interface data when that path is empty.
    ''' </summary>
    Private Sub f_ajouteTransaction(ByRef W As XmlWriter, ByVal O As iOptimum, ByVal S As Stockage)
        Dim rep As New Reponse
        Dim dtNow As DateTime = Now

        Dim histDate As String = Format(Year(dtNow), "0000") & "-" & Format(Month(dtNow), "00") & "-" & Format(Day(dtNow), "00") & " " & _
                                 Format(Hour(dtNow), "00") & ":" & Format(Minute(dtNow), "00") & ":" & Format(Second(dtNow), "00")

        W.WriteStartElement("transaction")
        ' With an info path, id and status come from parsing that file as a logon reply, while O
        ' supplies patient id and order number; dateTransaction is the current local time as
        ' yyyy-MM-dd HH:mm:ss.
        If S.b2bOpticInfoFile.Length > 0 Then
            rep.f_getObject(S.b2bOpticInfoFile, iInterface.eTypeInterface.LOGON)
            W.WriteElementString("idTransaction", rep.idTransaction)
            W.WriteElementString("patientId", O.Client.id)
            W.WriteElementString("patientCommande", O.Commande.numCommande)
            W.WriteElementString("dateTransaction", histDate)
            W.WriteElementString("nomWS", "LOGON")
            W.WriteElementString("status", rep.Status.ToString())
            W.WriteStartElement("onError")
            ' An error block gets content when the reply has an errorCode or the return code is
            ' not "0"; a reply errorCode takes precedence over code "1" (abandoned by the user)
            ' and code "2" (interface error).
            If rep.errorCode.Length > 0 OrElse S.Retour <> "0" Then
                If rep.errorCode.Length > 0 Then
                    W.WriteElementString("errorCode", rep.errorCode)
                    W.WriteStartElement("errorText")
                    W.WriteCData(rep.errorText)
                ElseIf S.Retour = "1" Then
                    W.WriteElementString("errorCode", "1")
                    W.WriteStartElement("errorText")
                    W.WriteCData("L'opération a été abandonnée par l'utilisateur")
                ElseIf S.Retour = "2" Then
                    W.WriteElementString("errorCode", "2")
                    W.WriteStartElement("errorText")
                    W.WriteCData("Une erreur s'est produite dans l'interface Logon")
                End If
                ' This end closes the errorText opened by whichever branch ran; the following end
                ' closes onError.
                W.WriteEndElement()
            End If
            W.WriteEndElement()
        Else
            ' Without an info path the id comes from the interface data, status is always written
            ' as INCOMPLETE, and onError gets content only from rep's errorCode, which this branch
            ' does not load.
            W.WriteElementString("idTransaction", O.Interf.idTransaction)
            W.WriteElementString("patientId", O.Client.id)
            W.WriteElementString("patientCommande", O.Commande.numCommande)
            W.WriteElementString("dateTransaction", histDate)
            W.WriteElementString("nomWS", "LOGON")
            W.WriteElementString("status", "INCOMPLETE")
            W.WriteStartElement("onError")
            If rep.errorCode.Length > 0 Then
                W.WriteElementString("errorCode", rep.errorCode)
                W.WriteStartElement("errorText")
                W.WriteCData(rep.errorText)
                W.WriteEndElement()
            End If
            W.WriteEndElement()
        End If
        W.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Writes one verre element per lens in B.lens; the patient distances and frame boxing come
    ''' from B as a whole and are repeated in every verre.
    ''' </summary>
    Private Sub f_ajouteVerres(ByRef W As XmlWriter, ByVal O As iOptimum, ByVal S As Stockage, ByVal B As b2bOptic)
        Dim rep As New Reponse

        Dim sCodeFourn As String = ""
        For Each L As b2bLens In B.lens
            With L
                W.WriteStartElement("verre")
                ' Any side other than Droit is written as G.
                W.WriteAttributeString("oeil", IIf(.side = iVerre.eOeil.Droit, "D", "G"))
                sCodeFourn = ""
                ' The lens code is left-padded with zeros to six characters, so 42 becomes
                ' "000042"; a longer code keeps only its last six characters.
                sCodeFourn = Right("000000" & .code.ToString, 6)
                W.WriteElementString("code", sCodeFourn)
                sCodeFourn = ""
                ' The supplier EDI code comes from the first order lens whose Position equals this
                ' lens side; with no match it is written empty.
                For Each V As iVerre In O.Client.Verres
                    If V.Position = .side Then
                        sCodeFourn = V.Detail.codeEDIFournisseur
                        Exit For
                    End If
                Next
                W.WriteElementString("codeEDIFournisseur", sCodeFourn)
                W.WriteElementString("distanceInterpupillaireDroite", B.Patient.interpupillaryDistanceRight)
                W.WriteElementString("distanceInterpupillaireGauche", B.Patient.interpupillaryDistanceLeft)
                W.WriteElementString("distanceLectureVP", B.Patient.nearObjectDistance)
                W.WriteElementString("distanceLectureIntermediaire", B.Patient.middleObjectDistance)
                W.WriteElementString("epaisseurCalculee", .thickness)
                W.WriteElementString("epaisseurPoint", .thicknessReference.ToString())
                W.WriteElementString("epaisseurReduction", .thicknessReduction.ToString())
                W.WriteElementString("sphere", .sphere)
                W.WriteElementString("cylindre", .cylinderPower)
                W.WriteElementString("axe", .cylinderAxis)
                ' Addition, prism power and prism base are written only when strictly positive, so
                ' zero and negative values are omitted; anglePantoscopique is tested with <> 0, so
                ' a negative angle is kept.
                If .addition > 0 Then W.WriteElementString("addition", .addition)
                If .prismPower > 0 Then W.WriteElementString("prismePuissance", .prismPower)
                If .prismBase > 0 Then W.WriteElementString("prismeBase", .prismBase)
                W.WriteElementString("boxingA", B.shape.boxWidth)
                W.WriteElementString("boxingB", B.shape.boxHeight)
                W.WriteElementString("nez", B.shape.Nez)
                If B.shape.anglePantoscopique <> 0 Then W.WriteElementString("anglePantoscopique", B.shape.anglePantoscopique.ToString)
                If B.shape.angleCourbure > 0 Then W.WriteElementString("angleCourbure", B.shape.angleCourbure.ToString)
                If .backVertexDistance > 0 Then W.WriteElementString("DVO", .backVertexDistance.ToString)
                ' The half-distance element name follows the lens reference: FAR gives
                ' demiEcartVL, NEAR gives demiEcartVP, and any other reference writes neither.
                Select Case .monocularCentrationDistanceReference
                    Case b2bLens.eReference.FAR : W.WriteElementString("demiEcartVL", .monocularCentrationDistance)
                    Case b2bLens.eReference.NEAR : W.WriteElementString("demiEcartVP", .monocularCentrationDistance)
                End Select
                ' hauteur carries heightReferenceHeight as its position attribute and the height
                ' value as text.
                W.WriteStartElement("hauteur")
                W.WriteAttributeString("position", .heightReferenceHeight)
                W.WriteString(.height)
                W.WriteEndElement()

                W.WriteElementString("diametrePhysique", .diameterPhysical)
                W.WriteElementString("diametreOptique", .diameterOptical)
                W.WriteElementString("frameFit", .frameFit)

                W.WriteStartElement("supplements")
                ' Every coating becomes a supplement with code and type attributes; a lens without
                ' coatings still gets an empty supplements element.
                For Each C As b2bCoating In .coating
                    W.WriteStartElement("supplement")

                    W.WriteAttributeString("code", C.code)
                    W.WriteAttributeString("nomSupplement", C.coatingType)

                    W.WriteEndElement()
                Next
                W.WriteEndElement()

                W.WriteEndElement()
            End With
        Next


    End Sub
    ''' <summary>
    ''' Writes monture with quantity and material attributes, then up to two points lists, right eye
    ''' first, then left.
    ''' </summary>
    Private Sub f_ajouteMonture(ByRef W As XmlWriter, ByVal O As iOptimum, ByVal S As Stockage, ByVal B As b2bOptic)
        Dim P As New b2bPoints
        W.WriteStartElement("monture")
        W.WriteAttributeString("quantite", B.shape.quantite)
        W.WriteAttributeString("matiere", B.shape.material)
        Dim Pd As New b2bPoints
        ' A points block appears only when the list exists and has entries, so a missing side
        ' leaves no empty points element; each point keeps its angle and radius as attributes.
        If Not IsNothing(B.shape.pointsDroite) AndAlso B.shape.pointsDroite.Count > 0 Then
            W.WriteStartElement("points")
            W.WriteAttributeString("oeil", "D")
            For Each Pd In B.shape.pointsDroite
                W.WriteStartElement("point")
                W.WriteAttributeString("angle", Pd.angle)
                W.WriteAttributeString("rayon", Pd.rayon)
                W.WriteEndElement()
            Next
            W.WriteEndElement()
        End If
        Dim Pg As New b2bPoints
        If Not IsNothing(B.shape.pointsGauche) AndAlso B.shape.pointsGauche.Count > 0 Then
            W.WriteStartElement("points")
            W.WriteAttributeString("oeil", "G")
            For Each Pg In B.shape.pointsGauche
                W.WriteStartElement("point")
                W.WriteAttributeString("angle", Pg.angle)
                W.WriteAttributeString("rayon", Pg.rayon)
                W.WriteEndElement()
            Next
            W.WriteEndElement()
        End If

        W.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Création du fichier Xml pour l'appel du WebService Logon
    ''' A l'emplacement défini par le paramétre Param.logondirectory plus le nom de fichier
    ''' défini par le paramétre Param.LogonFileRequest
    ''' De même ce nom de fichier est renvoyé en sortie par la fonction
    ''' </summary>
    ''' <returns>Le nom de fichier Xml correctement parametré et créer, en prévision de la connexion Logon </returns>
    Friend Function f_createXmlFirstFile(ByVal Optimum As iOptimum) As String
        ' valeurAttribut is reused for coating types, the centration reference and the thickness
        ' reference.
        Dim valeurAttribut As String = ""
        Dim dtNow As DateTime = Now
        ' The format is yyyy-MM-ddTHH:mm:ss.000 followed by the machine's current offset from UTC.
        ' Year formatted with "00" still gives all four digits.
        Dim logdate As String = Format(Year(dtNow), "00") & "-" & Format(Month(dtNow), "00") & "-" & Format(Day(dtNow), "00") & "T" & Format(Hour(dtNow), "00") & ":" & Format(Minute(dtNow), "00") & ":" & Format(Second(dtNow), "00") & ".000" & dtNow.ToString("zzz", System.Globalization.CultureInfo.InvariantCulture)
        Dim chemin As String = ""
        Dim xmlFichier As String = ""
        Dim W As XmlWriter
        Dim xs_s As XmlWriterSettings

        ' Only the LOGON type builds a path; the two other listed types show a message and return
        ' "", which f_callWebService then reports as a missing request file.
        Select Case Optimum.Interf.iType
            Case iInterface.eTypeInterface.LOGON
                chemin = Parametre.f_getParam(Parametre.eParam.logonDirectory)
                xmlFichier = chemin & "\" & Parametre.f_getParam(Parametre.eParam.logonFileRequest)
            Case iInterface.eTypeInterface.SEIKO
                MsgBox("Interface SEIKO non implémentée")
                Return ""
            Case iInterface.eTypeInterface.ICOM
                MsgBox("Interface ICOM non implémentée")
                Return ""
        End Select
        xs_s = New System.Xml.XmlWriterSettings()
        With xs_s
            .Indent = True
            .NewLineOnAttributes = False
            .Encoding = System.Text.Encoding.UTF8
        End With

        If File.Exists(xmlFichier) Then
            Try
                File.Delete(xmlFichier)
            Catch ex As Exception
                MsgBox(ex.Message())
                Return ""
            End Try
        End If
        W = XmlTextWriter.Create(xmlFichier, xs_s)
        Using W
            ' Writes a CALCULATION message: a header with "-" placeholder order ids, the creation
            ' timestamp, the optician login as originator and the PMS name and version, then one
            ' item holding the lenses and the frame inside pair.
            W.WriteStartElement("b2bOptic")
            W.WriteStartElement("header")
            W.WriteAttributeString("msgType", "CALCULATION")
            W.WriteElementString("customersOrderId", "-")
            W.WriteElementString("distributorsOrderId", "-")
            W.WriteStartElement("timeStamps")
            W.WriteStartElement("dateTime")
            W.WriteAttributeString("step", "CREATE")
            W.WriteString(logdate)
            W.WriteEndElement()
            W.WriteEndElement()
            W.WriteStartElement("orderParties")
            W.WriteAttributeString("role", "ORIGINATOR")
            W.WriteStartElement("id")
            W.WriteAttributeString("memberShipID", "1")
            W.WriteString(Optimum.Interf.Opticien.login)
            W.WriteEndElement()
            W.WriteElementString("name", "-")
            W.WriteEndElement()
            W.WriteStartElement("software")
            W.WriteAttributeString("typeOf", "ORIGINATOR")
            W.WriteElementString("name", Optimum.Interf.nomPMS)
            W.WriteElementString("version", Optimum.Interf.versionPMS)
            W.WriteEndElement()
            W.WriteElementString("portalOrderId", "")
            W.WriteEndElement()
            W.WriteStartElement("items")
            W.WriteStartElement("item")
            W.WriteElementString("remark", "")
            W.WriteStartElement("parties")
            W.WriteAttributeString("role", "ORIGINATOR")
            W.WriteStartElement("id")
            W.WriteAttributeString("memberShipID", "1")
            W.WriteString(Optimum.Interf.Opticien.login)
            W.WriteEndElement()
            W.WriteEndElement()
            ' referenceNo is the first name, a space and the surname, or the surname alone when
            ' the first name is empty.
            W.WriteElementString("referenceNo", IIf(Optimum.Client.etatCivil.Prenom.Length > 0, Optimum.Client.etatCivil.Prenom & " ", "") & Optimum.Client.etatCivil.Nom)
            W.WriteElementString("manufacturer", "")
            W.WriteStartElement("pair")
            W.WriteStartElement("patient")
            W.WriteElementString("id", "")
            W.WriteElementString("nearObjectDistance", Optimum.Client.Mesures.distanceLecture)
            W.WriteEndElement()
            ' One lens element per order lens; Position Droit gives side RIGHT, anything else
            ' LEFT.
            For Each V As iVerre In Optimum.Client.Verres
                W.WriteStartElement("lens")
                W.WriteAttributeString("quantity", "1")
                W.WriteAttributeString("side", IIf(V.Position = iVerre.eOeil.Droit, "RIGHT", "LEFT"))
                W.WriteElementString("commercialCode", V.Detail.codeCommande)
                W.WriteStartElement("rxData")
                W.WriteElementString("sphere", V.Prescription.Sphere)
                ' The cylinder is sent whenever its power is non-zero, axis 0 included.
                If V.Prescription.Cylindre <> 0 Then
                    W.WriteStartElement("cylinder")
                    W.WriteElementString("power", V.Prescription.Cylindre)
                    W.WriteElementString("axis", V.Prescription.Axe)
                    W.WriteEndElement()
                End If
                ' Geometry codes 2, 3 and 4 always send addition, even zero; code 5 sends it only
                ' when positive; any other code sends none.
                Select Case V.Detail.Geometrie
                    Case 2, 3, 4
                        W.WriteElementString("addition", V.Prescription.Addition)
                    Case 5
                        If V.Prescription.Addition > 0 Then
                            W.WriteElementString("addition", V.Prescription.Addition)
                        End If
                End Select

                ' Only the first prism is sent, and only when its power is positive.
                If V.Prescription.Prisme1 > 0 Then
                    W.WriteStartElement("prism")
                    W.WriteElementString("power", V.Prescription.Prisme1)
                    W.WriteElementString("base", V.Prescription.Base1)
                    W.WriteEndElement()
                End If

                W.WriteEndElement()
                For Each S As iVerreSupplement In V.Supplements
                    valeurAttribut = ""
                    ' A coucheUV supplement sets "UV", but the coating write sits in the Else
                    ' branch, so such a supplement produces no coating element.
                    If S.coucheUV Then
                        valeurAttribut = "UV"
                    Else
                        Select Case S.typeSupplement
                            ' Type codes "01", "05" and any unknown code all become OTHER, so
                            ' valeurAttribut is never empty in this branch.
                            Case "01", "05" : valeurAttribut = "OTHER"
                            Case "02" : valeurAttribut = "ANTIREFLEX"
                            Case "03" : valeurAttribut = "HARD"
                            Case "04" : valeurAttribut = "COLOR"
                            Case Else : valeurAttribut = "OTHER"
                        End Select
                        If valeurAttribut.Length > 0 Then
                            W.WriteStartElement("coating")
                            W.WriteAttributeString("coatingType", valeurAttribut)
                            W.WriteElementString("commercialCode", S.codeCommande)
                            W.WriteEndElement()
                        End If
                    End If
                Next
                W.WriteStartElement("centration")

                ' valeurAttribut is reused here as the reference shared by monocularCentrationDistance
                ' and height.
                Dim dVoeil As String = ""
                ' Geometry 5 forces FAR and leaves dVoeil empty, giving an empty
                ' monocularCentrationDistance; otherwise vision type VL pairs FAR with demiEcartVL
                ' and VP pairs NEAR with demiEcartVP.
                If V.Detail.Geometrie = 5 Then
                    valeurAttribut = "FAR"
                Else
                    Select Case Optimum.Commande.typeVision
                        Case iCommande.eTypeVision.VL
                            valeurAttribut = "FAR"
                            dVoeil = V.Mesures.demiEcartVL
                        Case iCommande.eTypeVision.VP
                            valeurAttribut = "NEAR"
                            dVoeil = V.Mesures.demiEcartVP
                    End Select
                End If
                W.WriteStartElement("monocularCentrationDistance")
                W.WriteAttributeString("reference", valeurAttribut)
                W.WriteString(dVoeil)
                W.WriteEndElement()

                W.WriteStartElement("height")
                W.WriteAttributeString("reference", valeurAttribut)
                ' height always uses the OVERBOX reference height and the same FAR or NEAR
                ' reference as the centration distance.
                W.WriteAttributeString("referenceHeight", "OVERBOX")
                W.WriteString(V.Mesures.Hauteur)
                W.WriteEndElement()
                If V.Mesures.distanceVO > 0 Then
                    W.WriteElementString("backVertexDistance", V.Mesures.distanceVO)
                End If

                W.WriteEndElement()

                W.WriteStartElement("geometry")
                W.WriteStartElement("diameter")

                ' Diameters are divided by 100 before writing, so 6500 is written as 65; a value
                ' of 100 or less is left out.
                If V.Detail.diametrePhysique > 100 Then
                    W.WriteElementString("physical", V.Detail.diametrePhysique / 100)
                End If
                If V.Detail.diametreOptique > 100 Then
                    W.WriteElementString("optical", V.Detail.diametreOptique / 100)
                End If
                ' elliptic, and slabOff below, are always sent as 0.
                W.WriteElementString("elliptic", 0)
                W.WriteEndElement()
                valeurAttribut = ""
                ' The thickness type maps BORD to EDGE, CENTRE to CENTER and POINT to DRILLHOLE;
                ' Aucun leaves the thickness element out.
                If V.Mesures.epaisseurType <> iVerreMesures.eEpaisseurType.Aucun Then
                    Select Case V.Mesures.epaisseurType
                        Case iVerreMesures.eEpaisseurType.BORD : valeurAttribut = "EDGE"
                        Case iVerreMesures.eEpaisseurType.CENTRE : valeurAttribut = "CENTER"
                        Case iVerreMesures.eEpaisseurType.POINT : valeurAttribut = "DRILLHOLE"
                    End Select
                    W.WriteStartElement("thickness")
                    W.WriteAttributeString("reference", valeurAttribut)
                    W.WriteString(V.Mesures.Epaisseur)
                    W.WriteEndElement()
                End If
                W.WriteEndElement()

                W.WriteStartElement("options")
                W.WriteElementString("slabOff", 0)
                W.WriteEndElement()

                ' frameFit comes from the client-level measures, so the same positive value is
                ' repeated in every lens.
                If Optimum.Client.Mesures.frameFit > 0 Then
                    W.WriteElementString("frameFit", Optimum.Client.Mesures.frameFit.ToString)
                End If

                W.WriteEndElement()
            Next
            W.WriteStartElement("frame")
            ' Frame quantity is "1" when the frame has a name and "0" otherwise; boxing A and B
            ' are always written, D and the two angles only when positive.
            W.WriteAttributeString("quantity", IIf(Optimum.Client.Monture.Nom.Length > 0, "1", "0"))
            W.WriteElementString("boxWidth", Optimum.Client.Monture.Boxing.A)
            W.WriteElementString("boxHeight", Optimum.Client.Monture.Boxing.B)
            If Optimum.Client.Monture.Boxing.D > 0 Then
                W.WriteElementString("distanceBetweenLenses", Optimum.Client.Monture.Boxing.D)
            End If
            If Optimum.Client.Monture.anglePantoscopique > 0 Then
                W.WriteElementString("pantoscopicAngle", Optimum.Client.Monture.anglePantoscopique)
            End If
            If Optimum.Client.Monture.angleCourbure > 0 Then
                W.WriteElementString("frameBowAngle", Optimum.Client.Monture.angleCourbure)
            End If
            W.WriteEndElement()

            ' These four ends close pair, item, items and b2bOptic in that order.
            W.WriteEndElement()
            W.WriteEndElement()
            W.WriteEndElement()
            W.WriteEndElement()
            W.Flush()
            W.Close()
        End Using


        Return xmlFichier

    End Function
    ''' <summary>
    ''' Creation du fichier Xml de requete pour l'annulation de connexion LOGON / VF
    ''' A l'emplacement defini par le parametrage Param.logondirectory, plus le nom de fichier a creer
    ''' En cas d'erreur la procedure affichera un messageBox avec le message derreur rencontré
    ''' </summary>
    Friend Function f_createXmlRequestFile(ByVal O As iOptimum) As String
        ' The request path is the same one f_createXmlFirstFile uses, so a DELETE or STATUS
        ' request replaces any earlier calculation request.
        Dim xs_s = New System.Xml.XmlWriterSettings()
        xs_s.Indent = True
        xs_s.NewLineOnAttributes = False
        xs_s.Encoding = System.Text.Encoding.UTF8
        Dim chemin As String = ""
        Dim xmlFichier As String = ""

        chemin = Parametre.f_getParam(Parametre.eParam.logonDirectory)
        xmlFichier = chemin & "\" & Parametre.f_getParam(Parametre.eParam.logonFileRequest)

        If File.Exists(xmlFichier) Then
            Try
                File.Delete(xmlFichier)
            Catch ex As Exception
                MsgBox(ex.Message())
                Return ""
            End Try
        End If

        ' The request names the originator by login, without the membership attribute used in the
        ' calculation document, and carries the transaction id as confirmedOrderId with an empty
        ' referenceNo.
        Using W As XmlWriter = XmlTextWriter.Create(xmlFichier, xs_s)
            W.WriteStartElement("b2bOpticRequest")
            W.WriteStartElement("items")
            W.WriteStartElement("item")
            W.WriteStartElement("parties")
            W.WriteAttributeString("role", "ORIGINATOR")
            W.WriteElementString("id", O.Interf.Opticien.login)
            W.WriteEndElement()
            W.WriteElementString("referenceNo", "")
            W.WriteElementString("confirmedOrderId", O.Interf.idTransaction)
            W.WriteEndElement()
            W.WriteEndElement()
            W.WriteEndElement()
            W.Flush()
            W.Close()
        End Using

        Return xmlFichier

    End Function

    ''' <summary>
    ''' Appel du WebService
    ''' </summary>
    ''' <param name="xmlfile">Liaison du fichier xml pour l'appel du WebService</param>
    ''' <returns>Le fichier de réponse contenant une clé à verifier </returns>
    Friend Function f_callWebService(ByVal xmlfile As String, ByVal O As iOptimum, ByVal paramURI As eUrlParam) As String
        ' Posts the request file to the logon URI with the chosen query, then saves the reply text
        ' under logonDirectory\logonFileResponse and returns that path.
        Dim myRequest As HttpWebRequest
        Dim myResponse As HttpWebResponse
        Dim memStream As Stream

        Dim Content As String = ""
        Dim Reponse As String = Nothing
        Dim cheminFr As String
        Dim nomFrFichier As String
        Dim fSReader As StreamReader

        memStream = Nothing
        Dim uri As String = Parametre.f_getParam(Parametre.eParam.logonURI)

        Dim paramUrl As String = ""
        nomFrFichier = ""
        ' Case Else leaves paramUrl empty, so the bare logonURI value is called.
        Select Case paramURI
            Case eUrlParam.eIncomplete
                paramUrl = cINCOMPLETE
                Exit Select
            Case eUrlParam.eLoad
                paramUrl = cLOAD
                Exit Select
            Case eUrlParam.eDelete
                paramUrl = cDELETE
                Exit Select
            Case eUrlParam.eStatus
                paramUrl = cSTATUS
                Exit Select
            Case Else
        End Select



        ' A missing request file returns "" rather than the reply path; f_INCOMPLETE then hands
        ' that empty path to the reply parser.
        If Not File.Exists(xmlfile) Then
            MsgBox("Une erreur s'est produite lors de la tentative d'ouverture du fichier permettant l'appel du webService." & vbLf & _
            "L'appel ne pourra pas être effectué.")
            Return ""
        End If
        ' The whole request file is read as text and re-encoded below as UTF-8 for the body.
        fSReader = New StreamReader(xmlfile)

        Content = fSReader.ReadToEnd()
        fSReader.Dispose()
        fSReader = Nothing

        Dim Login As String = O.Interf.Opticien.login
        Dim Pass As String = O.Interf.Opticien.passWord
        Try
            Dim eProxy As New WebProxy
            ' The default proxy authenticates with the process's own Windows credentials, while
            ' the server receives a NetworkCredential built from the optician login and password.
            System.Net.WebRequest.DefaultWebProxy.Credentials = CredentialCache.DefaultCredentials
            myRequest = CType(WebRequest.Create(uri & paramUrl), HttpWebRequest)
            myRequest.Credentials = New NetworkCredential(Login, Pass)
            myRequest.ContentType = "text/xml;charset=utf-8"
            ' HTTP/1.0 with KeepAlive off makes each call use a fresh connection.
            myRequest.ProtocolVersion = HttpVersion.Version10
            myRequest.Method = "POST"
            myRequest.KeepAlive = False
            myRequest.Proxy = System.Net.WebRequest.DefaultWebProxy

            Dim streamDocument As Byte() = System.Text.Encoding.UTF8.GetBytes(Content)
            ' ContentLength must equal the bytes written next, so it is taken from the UTF-8 byte
            ' array rather than the string; "é" counts as two bytes.
            myRequest.ContentLength = streamDocument.Length

            memStream = myRequest.GetRequestStream()

            memStream.Write(streamDocument, 0, streamDocument.Length)
            memStream.Flush()
            ' GetResponse throws a WebException for error status codes, so a server error lands in
            ' the Catch like a network failure and leaves Reponse as Nothing.
            myResponse = CType(myRequest.GetResponse(), HttpWebResponse)

            Using SReader As New StreamReader(myResponse.GetResponseStream(), System.Text.Encoding.UTF8)

                Reponse = SReader.ReadToEnd()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Reponse = Nothing
        Finally
            ' The request stream is closed on both the success and the failure path.
            If memStream IsNot Nothing Then
                memStream.Close()
            End If
        End Try
        cheminFr = ""
        cheminFr = Parametre.f_getParam(Parametre.eParam.logonDirectory)

        nomFrFichier = cheminFr & "\" & Parametre.f_getParam(Parametre.eParam.logonFileResponse)

        ' The response file is written only when a reply arrived. Otherwise a file left from an
        ' earlier call is removed, so the returned path names no reply.
        If Not IsNothing(Reponse) Then
            Using SWriter As New StreamWriter(nomFrFichier)
                SWriter.[Write](Reponse)
                SWriter.Flush()
            End Using
        ElseIf File.Exists(nomFrFichier) Then
            File.Delete(nomFrFichier)
        End If
        Return nomFrFichier
    End Function
    Friend Function f_isErrorFile(ByVal xmlFile As String) As Boolean
        Dim XMLD As New XmlDocument
        ' With no resolver, external DTDs or entities named in the file are not fetched while
        ' loading.
        XMLD.XmlResolver = Nothing
        Dim L As XmlNodeList
        If Not File.Exists(xmlFile) Then Return False


        Try
            XMLD.Load(xmlFile)
            ' Any errorCode under an item counts as an error; a load or parse failure also returns
            ' True after a message, while a missing file returns False.
            L = XMLD.SelectNodes("/b2bOpticInfo/items/item/errorCode")
            If L.Count > 0 Then
                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return True
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Validation du document XML par rapport au schéma XSD
    ''' </summary>
    ''' <param name="docXml">Nom du document</param>
    ''' <param name="schemaXSD">Nom du schéma</param>
    Friend Function f_validateXML(ByVal docXml As String, ByVal schemaXSD As String) As Boolean
        Dim errorEncountered As Boolean = True
        Try
            Dim XmlValid As XmlReader
            ' Construction XmlReader...
            Dim readerSettings As New XmlReaderSettings()
            ' Passing Nothing as namespace makes the schema's own targetNamespace apply; schemaXSD
            ' is loaded from that path.
            readerSettings.Schemas.Add(Nothing, schemaXSD)
            readerSettings.ValidationType = ValidationType.Schema

            XmlValid = System.Xml.XmlReader.Create(docXml, readerSettings)
            Using XmlValid
                ' Reading to the end drives validation; with no ValidationEventHandler the first
                ' schema error throws, the Catch shows it and the result is False, and a full read
                ' returns True.
                While XmlValid.Read()
                End While
            End Using

        Catch ex As Exception
            errorEncountered = False
            MsgBox(ex.Message())
        End Try

        Return errorEncountered
    End Function

    ''' <summary>
    ''' Valeur alpha de test pour un dossier Optimum
    ''' </summary>
    ''' <param name="Optimum">Type interface</param>
    Private Function f_getHTMLText(ByVal Optimum As iOptimum) As String
        ' Builds a text dump of the order for testing: civil status, physiology, measures, then
        ' each lens numbered from 1 with details, prescription, measures, CRO values and
        ' supplements numbered from 1 per lens, then the frame, each line ending with vbLf between
        ' markup strings.
        Dim phrase As String = ""
        Dim i As Integer

        phrase += "<?xml version='1.0' encoding='ISO-8859-1?>"
        phrase += "<xsl:template match='/'>"
        phrase += "<html><head><title>Donn&eacute; du fichier d'&eacute;change</title>"
        phrase += "<meta http-equiv='Content-Type' content='text/html;charset=ISO-8859-1' />"
        phrase += "</head>"
        phrase += "<body>"
        'Etat civile
        phrase += "ETAT CIVIL" & vbLf
        phrase += "----------" & vbLf
        phrase += "Titre : " & Optimum.Client.etatCivil.Titre.ToString & vbLf
        phrase += "Nom : " & Optimum.Client.etatCivil.Nom & vbLf
        phrase += "Prenom : " & Optimum.Client.etatCivil.Prenom & vbLf
        phrase += "Adr1 : " & Optimum.Client.etatCivil.Adr1 & vbLf
        phrase += "Adr2 : " & Optimum.Client.etatCivil.Adr2 & vbLf
        phrase += "CP : " & Optimum.Client.etatCivil.CP & vbLf
        phrase += "Ville : " & Optimum.Client.etatCivil.Ville & vbLf
        phrase += vbLf
        'Physiologie
        phrase += "PHYSIOLOGIE" & vbLf
        phrase += "-----------" & vbLf
        phrase += "coefTeteOeil : " & Optimum.Client.Physiologie.coefTeteOeil & vbLf
        phrase += "coefStabilite : " & Optimum.Client.Physiologie.coefStabilite & vbLf
        phrase += vbLf
        'Mesures
        phrase += "MESURES" & vbLf
        phrase += "-------" & vbLf
        phrase += "angleInclinaison : " & Optimum.Client.Mesures.angleInclinaison & vbLf
        phrase += "distanceLecture : " & Optimum.Client.Mesures.distanceLecture & vbLf
        phrase += vbLf

        'Verres
        phrase += "VERRES" & vbLf
        phrase += "------" & vbLf
        i = 1
        For Each V As iVerre In Optimum.Client.Verres
            phrase += "--------- VERRE " & i.ToString & vbLf

            phrase += "------------ Oeil : " & V.Position.ToString() & vbLf
            'Details
            phrase += "------ DETAILS " & i.ToString & vbLf
            phrase += "codeCommercial : " & V.Detail.codeCommercial & vbLf
            phrase += "codeCommande : " & V.Detail.codeCommande & vbLf
            phrase += "diametreCommercial : " & V.Detail.diametreCommercial & vbLf
            phrase += "diametrePhysique : " & V.Detail.diametrePhysique & vbLf
            phrase += "diametreOptique : " & V.Detail.diametreOptique & vbLf
            phrase += "Geometrie : " & V.Detail.Geometrie & vbLf
            phrase += "Indice : " & V.Detail.Indice & vbLf
            phrase += "Matiere : " & V.Detail.Matiere & vbLf
            phrase += "Nom : " & V.Detail.Nom & vbLf
            phrase += "Photochromie : " & V.Detail.Photochromie & vbLf
            phrase += "verreTeinte : " & V.Detail.verreTeinte & vbLf
            phrase += vbLf
            'Prescription
            phrase += "------ PRESCRIPTION " & i.ToString & vbLf
            phrase += "Addition : " & V.Prescription.Addition & vbLf
            phrase += "Axe : " & V.Prescription.Axe & vbLf
            phrase += "Base1 : " & V.Prescription.Base1 & vbLf
            phrase += "Base2 : " & V.Prescription.Base2 & vbLf
            phrase += "Cylindre : " & V.Prescription.Cylindre & vbLf
            phrase += "Prisme1 : " & V.Prescription.Prisme1 & vbLf
            phrase += "Prisme2 : " & V.Prescription.Prisme2 & vbLf
            phrase += "Sphere : " & V.Prescription.Sphere & vbLf
            phrase += vbLf

            'Mesures
            phrase += "------ MESURES " & i.ToString & vbLf
            phrase += "axeDecentrement : " & V.Mesures.axeDecentrement & vbLf
            phrase += "baseSpeciale : " & V.Mesures.baseSpeciale & vbLf
            phrase += "Decentrement : " & V.Mesures.Decentrement & vbLf
            phrase += "demiEcartVL : " & V.Mesures.demiEcartVL & vbLf
            phrase += "demiEcartVP : " & V.Mesures.demiEcartVP & vbLf
            phrase += "diametreSpecial : " & V.Mesures.diametreSpecial & vbLf
            phrase += "distanceVO : " & V.Mesures.distanceVO & vbLf
            phrase += "Epaisseur : " & V.Mesures.Epaisseur & vbLf
            phrase += "epaisseurType : " & V.Mesures.epaisseurType.ToString() & vbLf
            phrase += "Hauteur : " & V.Mesures.Hauteur & vbLf
            phrase += "Inset : " & V.Mesures.Inset & vbLf

            phrase += "------ MESURES.CRO " & i.ToString & vbLf
            phrase += "CRO.Distance : " & V.Mesures.CRO.Distance & vbLf
            phrase += "CRO.Ecart : " & V.Mesures.CRO.Ecart & vbLf
            phrase += "CRO.Hauteur : " & V.Mesures.CRO.Hauteur & vbLf
            phrase += "CRO.Segment : " & V.Mesures.CRO.Segment & vbLf
            phrase += vbLf
            'Supplements
            phrase += "------------ SUPPLEMENTS " & i.ToString & vbLf
            Dim iSupp As Integer = 0
            For Each S As iVerreSupplement In V.Supplements
                phrase += "--------------- SUPPLEMENT n° " & (iSupp + 1).ToString & vbLf
                phrase += "antiReflet : " & S.antiReflet & vbLf
                phrase += "codeCommercial : " & S.codeCommercial & vbLf
                phrase += "codeCommande : " & S.codeCommande & vbLf
                phrase += "coucheUV : " & S.coucheUV & vbLf
                phrase += "Durci : " & S.Durci & vbLf
                phrase += "natureControle : " & S.natureControle & vbLf
                phrase += "Nom : " & S.Nom & vbLf
                phrase += "Polymerisation : " & S.Polymerisation & vbLf
                phrase += "Teinte : " & S.Teinte & vbLf
                phrase += "antiReflet : " & S.antiReflet & vbLf
                phrase += "typeSupplement : " & S.typeSupplement & vbLf
                iSupp += 1
            Next
            i += 1
        Next
        phrase += vbLf

        'Monture
        phrase += "------------ MONTURES" & vbLf
        phrase += "codeCommercial : " & Optimum.Client.Monture.codeCommercial & vbLf
        phrase += "codeCommande : " & Optimum.Client.Monture.codeCommercial & vbLf
        phrase += "codeFabricant : " & Optimum.Client.Monture.codeFabricant & vbLf
        phrase += "Fabricant : " & Optimum.Client.Monture.Fabricant & vbLf
        phrase += "Marque : " & Optimum.Client.Monture.Marque & vbLf
        phrase += "Nom : " & Optimum.Client.Monture.Nom & vbLf
        phrase += "Solaire : " & Optimum.Client.Monture.Solaire & vbLf
        phrase += vbLf

        phrase += "</xsl:template>"

        phrase += "</xsl:stylesheet>"

        Return phrase
    End Function
End Class
