' Exchanges data with an external measuring program through two key=value text files kept in a
' configured directory. In write mode, the client's identity, vision type and per-eye minimum
' diameters go into the outgoing file, and then the external executable is started. In read mode,
' the incoming file is parsed into a fresh instance's string fields. Those fields are then mapped
' into an optimumResponse, which is serialized and returned. f_start is the entry point and picks
' the direction from the interface's call type, and the read path checks isError before building
' any lens data.
Imports System.IO

Public Class ACEP
    Private responseFile As String = ""
    ''' <summary>
    ''' Set only by f_getObject when the incoming file does not exist; callers test it on the
    ''' instance that did the parsing.
    ''' </summary>
    Friend isError As Boolean = False

    ''' <summary>
    ''' Each of these fields holds the raw text after the matching key in the incoming file, with no
    ''' conversion; a key absent from the file leaves its field as an empty string.
    ''' </summary>
    Friend ADDRESS As String = ""
    Friend CITY As String = ""
    Friend CLIENTPICTURE As String = ""
    Friend CLIENTPICTURE_BIGSIZE As String = ""
    Friend EYELENSDISTANCE As String = ""
    Friend FIRSTNAME As String = ""
    Friend FRAMEBRIDGEWIDTH As String = ""
    Friend FRAMECURVATURE As String = ""
    Friend FRAMELENSHEIGHT As String = ""
    Friend FRAMELENSWIDTH As String = ""
    Friend FRAMEPANTOSCOPICANGLE As String = ""
    Friend FTYP As String = ""
    Friend IDCLIENT As String = ""
    Friend ISCLOSEVISIONMEASURE As String = ""
    Friend IVSCLIENTINDEX As String = ""
    Friend LEFTCLOSEPD As String = ""
    Friend LEFTHEIGHT As String = ""
    Friend LEFTPD As String = ""
    Friend LEFTSEGMENTHEIGHT As String = ""
    Friend LENSTYPE As String = ""
    Friend MINLEFTDIAMETER As String = ""
    Friend MINRIGHTDIAMETER As String = ""
    Friend NAME As String = ""
    Friend PHONENUMBER1 As String = ""
    Friend PHONENUMBER2 As String = ""
    Friend RIGHTCLOSEPD As String = ""
    Friend RIGHTHEIGHT As String = ""
    Friend RIGHTPD As String = ""
    Friend RIGHTSEGMENTHEIGHT As String = ""
    Friend SALENAME As String = ""
    Friend SMARTCLIENTINDEX As String = ""
    Friend STATE As String = ""
    Friend ZIPCODE As String = ""
    Friend _CENTERERSTATUS As String = ""

    ''' <summary>
    ''' Méthode de lecture du fichier ACEP
    ''' </summary>
    ''' <param name="fichier"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_getObject(ByVal fichier As String) As ACEP
        ' The path is built from the configured directory and incoming-file name parameters,
        ' joined with a backslash.
        Dim leRepertoire As String = Parametre.f_getParam(Parametre.eParam.acepDirectory)
        Dim leFichierOMA2PMS As String = leRepertoire & "\" & Parametre.f_getParam(Parametre.eParam.acepOMA2PMS)
        Dim leFichier() As String
        Dim x() As String

        ' A missing file does not throw: the flag is raised and the object is returned with every
        ' field still empty.
        If Not File.Exists(leFichierOMA2PMS) Then
            isError = True
            Return Me
        End If

        ' The whole file is read into memory and the reader is closed before parsing, so the file
        ' is not held open during the loop.
        Dim sr As New StreamReader(leFichierOMA2PMS)
        Dim ch As String = sr.ReadToEnd
        Dim ligne As String

        sr.Close()
        sr = Nothing

        ' Splitting on Environment.NewLine gives one entry per line; a trailing newline yields an
        ' empty last entry, which matches no case.
        x = Split(ch, Environment.NewLine)

        For Each ligne In x
            ' Only the text between the first and any second equals sign is kept as the value, so
            ' "NAME=A=B" stores "A".
            leFichier = Split(ligne, "=")
            ' Unknown keys are ignored, and a key repeated later in the file overwrites the
            ' earlier value.
            Select Case leFichier(0)
                Case "ADDRESS"
                    ADDRESS = leFichier(1)
                Case "CITY"
                    CITY = leFichier(1)
                Case "CLIENTPICTURE"
                    CLIENTPICTURE = leFichier(1)
                Case "CLIENTPICTURE_BIGSIZE"
                    CLIENTPICTURE_BIGSIZE = leFichier(1)
                Case "EYELENSDISTANCE"
                    EYELENSDISTANCE = leFichier(1)
                Case "FIRSTNAME"
                    FIRSTNAME = leFichier(1)
                Case "FRAMEBRIDGEWIDTH"
                    FRAMEBRIDGEWIDTH = leFichier(1)
                Case "FRAMECURVATURE"
                    FRAMECURVATURE = leFichier(1)
                Case "FRAMELENSHEIGHT"
                    FRAMELENSHEIGHT = leFichier(1)
                Case "FRAMELENSWIDTH"
                    FRAMELENSWIDTH = leFichier(1)
                Case "FRAMEPANTOSCOPICANGLE"
                    FRAMEPANTOSCOPICANGLE = leFichier(1)
                Case "FTYP"
                    FTYP = leFichier(1)
                Case "IDCLIENT"
                    IDCLIENT = leFichier(1)
                Case "ISCLOSEVISIONMEASURE"
                    ISCLOSEVISIONMEASURE = leFichier(1)
                Case "IVSCLIENTINDEX"
                    IVSCLIENTINDEX = leFichier(1)
                Case "LEFTCLOSEPD"
                    LEFTCLOSEPD = leFichier(1)
                Case "LEFTHEIGHT"
                    LEFTHEIGHT = leFichier(1)
                Case "LEFTPD"
                    LEFTPD = leFichier(1)
                Case "LEFTSEGMENTHEIGHT"
                    LEFTSEGMENTHEIGHT = leFichier(1)
                Case "LENSTYPE"
                    LENSTYPE = leFichier(1)
                Case "MINLEFTDIAMETER"
                    MINLEFTDIAMETER = leFichier(1)
                Case "MINRIGHTDIAMETER"
                    MINRIGHTDIAMETER = leFichier(1)
                Case "NAME"
                    NAME = leFichier(1)
                Case "PHONENUMBER1"
                    PHONENUMBER1 = leFichier(1)
                Case "PHONENUMBER2"
                    PHONENUMBER2 = leFichier(1)
                Case "RIGHTCLOSEPD"
                    RIGHTCLOSEPD = leFichier(1)
                Case "RIGHTHEIGHT"
                    RIGHTHEIGHT = leFichier(1)
                Case "RIGHTPD"
                    RIGHTPD = leFichier(1)
                Case "RIGHTSEGMENTHEIGHT"
                    RIGHTSEGMENTHEIGHT = leFichier(1)
                Case "SALENAME"
                    SALENAME = leFichier(1)
                Case "SMARTCLIENTINDEX"
                    SMARTCLIENTINDEX = leFichier(1)
                Case "STATE"
                    STATE = leFichier(1)
                Case "ZIPCODE"
                    ZIPCODE = leFichier(1)
                Case "_CENTERERSTATUS"
                    _CENTERERSTATUS = leFichier(1)
            End Select
        Next

        ' Returns this same instance, so callers can read the fields from either the return value
        ' or the object they called.
        Return Me
    End Function

    ''' <summary>
    ''' Returns the outgoing file path after a write or the serialized response after a read. When
    ''' the call type is neither, it warns the user and returns an empty string.
    ''' </summary>
    Friend Function f_start(ByVal Optimum As iOptimum) As String
        Dim leRet As String = ""

        Select Case Optimum.Interf.appelWS
            Case iInterface.eTypeCommande.ECRITURE    'écriture
                leRet = f_write(Optimum)
            Case iInterface.eTypeCommande.LECTURE   'lecture
                leRet = f_read(Optimum)
            Case Else
                MessageBox.Show("erreur lors du traitement des informations liées à l'interface ACEP" & vbLf & "méthode f_start(***)")
                Return ""
        End Select

        Return leRet
    End Function

    ''' <summary>
    ''' Construction du fichier PMS2OMA de l'iterface ACEP
    ''' </summary>
    ''' <param name="Optimum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_write(ByVal Optimum As iOptimum) As String
        Dim leRepertoire As String
        Dim leFichier As String
        Dim leFichierSC As String

        'constitution du path du fichier ACEP
        leRepertoire = Parametre.f_getParam(Parametre.eParam.acepDirectory)

        ' The directory must exist before writing; on failure the user is warned and the empty
        ' string tells the caller nothing was produced.
        If Not modMain.pf_creeRepertoire(leRepertoire) Then
            MsgBox("Une erreur est survenue lors de la création du répertoire de l'inteface")
            Return ""
        End If

        leFichier = leRepertoire & "\" & Parametre.f_getParam(Parametre.eParam.acepPMS2OMA)

        'récupération des informations client
        With Optimum.Client
            ' Writes one key=value line per field, using the same keys the parser expects; FTYP,
            ' STATE and both phone numbers are fixed values rather than client data.
            Using sw As New StreamWriter(leFichier)
                sw.WriteLine("ADDRESS=" & .etatCivil.Adr1)
                sw.WriteLine("CITY=" & .etatCivil.Ville)
                sw.WriteLine("FIRSTNAME=" & .etatCivil.Prenom)
                sw.WriteLine("FTYP=PR")
                sw.WriteLine("IDCLIENT=" & .id)
                sw.WriteLine("LENSTYPE=" & Optimum.Commande.typeVision)
                Dim leCote As String = ""
                Dim leVerre As New iVerre
                ' Each lens writes one diameter line: the right eye goes to MINRIGHTDIAMETER and
                ' every other position to MINLEFTDIAMETER, so two lenses on the same side produce
                ' a repeated key.
                For Each leVerre In Optimum.Client.Verres
                    If leVerre.Position = iVerre.eOeil.Droit Then
                        leCote = "MINRIGHTDIAMETER="
                    Else
                        leCote = "MINLEFTDIAMETER="
                    End If
                    ' The stored diameter is divided by 100 only when above 100, so 6500 becomes
                    ' "65", while 100 or less writes an empty value. Non-integer results use the
                    ' current culture's decimal separator.
                    sw.WriteLine(leCote & IIf(leVerre.Detail.diametrePhysique > 100, (leVerre.Detail.diametrePhysique / 100).ToString, ""))
                Next
                sw.WriteLine("NAME=" & .etatCivil.Nom)
                sw.WriteLine("PHONENUMBER1=")
                sw.WriteLine("PHONENUMBER2=")
                sw.WriteLine("SALENAME=" & Optimum.Interf.Opticien.Conseiller)
                sw.WriteLine("STATE=FRANCE")
                sw.WriteLine("ZIPCODE=" & .etatCivil.CP)

                ' The file is flushed and closed inside the Using block before the external
                ' program is launched, so that program finds a complete file.
                sw.Flush()
                sw.Close()
            End Using
        End With

        ''tous est bon on peux démarrer SMARTCENTER
        leFichierSC = Parametre.f_getParam(Parametre.eParam.acepSmartCenter)
        ' FileInfo supplies the executable's folder, which becomes the working directory of the
        ' launched process.
        Dim fic As New FileInfo(leFichierSC)

        With fic
            ' The program is started with the /i argument, and the code does not wait for it to
            ' finish. If the executable is missing, the user is told to start it manually, but the
            ' written file path is still returned.
            If File.Exists(leFichierSC) Then
                Dim StartInfo As New ProcessStartInfo()
                StartInfo.FileName = leFichierSC
                StartInfo.Arguments = "/i"
                StartInfo.WorkingDirectory = fic.DirectoryName
                Process.Start(StartInfo)
                StartInfo.CreateNoWindow = True
            Else
                Dim msg As String
                msg = "Le logiciel smartCenter n'a pas été trouvé. Veuillez le lancer manuellement."

                MessageBox.Show(msg, "smartCenter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End With
        Return leFichier
    End Function

    ''' <summary>
    ''' Récupération des informations depuis le fichier ACEP
    ''' </summary>
    ''' <param name="Optimum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_read(ByVal Optimum As iOptimum) As String
        Dim leRepertoire As String = Parametre.f_getParam(Parametre.eParam.acepDirectory)
        Dim leFichierOMA2PMS As String = leRepertoire & "\" & Parametre.f_getParam(Parametre.eParam.acepOMA2PMS)
        Dim isOk As Boolean = False
        Dim responseOptimum As New optimumResponse
        ' Parsing goes into a separate instance, so the fields of the object running f_start are
        ' left unchanged.
        Dim lAcep As New ACEP
        Dim laDate As dateLORRONIX
        Dim i As Integer

        '' récupération des données depuis le fichier ACEP
        lAcep.f_getObject(leFichierOMA2PMS)

        ' On a missing file the response is still built and serialized, carrying the error code
        ' and text instead of lens data.
        If lAcep.isError Then
            'le fichier acep n'a pas été créé
            responseOptimum.transaction.onError.errorCode = "1234567890"
            responseOptimum.transaction.onError.errorText = "Fichier Acep inexistant ou erroné"
        End If

        'construction du fichier xml de retour
        laDate = New dateLORRONIX(Now)


        ''récupération des informations de la commande
        With responseOptimum
            ' When parsing failed, SMARTCLIENTINDEX and _CENTERERSTATUS are empty, so the
            ' transaction id and status are empty strings, while the patient id falls back to the
            ' client's own id.
            .transaction.idTransaction = lAcep.SMARTCLIENTINDEX
            .transaction.patientId = IIf(lAcep.isError, Optimum.Client.id.ToString, lAcep.IDCLIENT)
            .transaction.status = lAcep._CENTERERSTATUS
            .transaction.nomWS = "ACEP"
            ' The transaction date is the current time as formatted by dateLORRONIX.
            .transaction.dateTransaction = laDate.ToString
        End With

        If Not lAcep.isError Then
            ' Index 0 is the right eye and 1 the left. Both entries share the frame measurements
            ' and differ only in height, diameter and pupil distances. The verres array must
            ' already have room for two entries.
            For i = 0 To 1
                Dim leVerre As New optimumResponseVerre
                With leVerre
                    .oeilSpecified = True
                    .hauteur.positionSpecified = True
                    .DVO = lAcep.EYELENSDISTANCE
                    .nez = lAcep.FRAMEBRIDGEWIDTH
                    .boxingA = lAcep.FRAMELENSWIDTH
                    .boxingB = lAcep.FRAMELENSHEIGHT
                    .anglePantoscopique = lAcep.FRAMEPANTOSCOPICANGLE
                    .angleCourbure = lAcep.FRAMECURVATURE
                    If i = 0 Then
                        'coté droit
                        .oeil = optimumResponseVerreOeil.D
                        .hauteur.value = lAcep.RIGHTHEIGHT
                        ' The diameter is copied exactly as read, without the division by 100 that
                        ' f_write applies.
                        .diametrePhysique = lAcep.MINRIGHTDIAMETER
                        ' Pupil distances are parsed only when numeric, so an empty or malformed
                        ' value leaves the field unset rather than throwing; Decimal.Parse follows
                        ' the current culture.
                        If IsNumeric(lAcep.RIGHTPD) Then
                            .demiEcartVL = Decimal.Parse(lAcep.RIGHTPD)
                        End If
                        If IsNumeric(lAcep.RIGHTCLOSEPD) Then
                            .demiEcartVP = Decimal.Parse(lAcep.RIGHTCLOSEPD)
                        End If
                    Else
                        'coté gauche
                        .oeil = optimumResponseVerreOeil.G
                        .hauteur.value = lAcep.LEFTHEIGHT
                        .diametrePhysique = lAcep.MINLEFTDIAMETER
                        ' Same numeric guard as the right eye, applied to the left-side values.
                        If IsNumeric(lAcep.LEFTPD) Then
                            .demiEcartVL = Decimal.Parse(lAcep.LEFTPD)
                        End If
                        If IsNumeric(lAcep.LEFTCLOSEPD) Then
                            .demiEcartVP = Decimal.Parse(lAcep.LEFTCLOSEPD)
                        End If
                    End If
                End With

                responseOptimum.verres(i) = leVerre
            Next
        End If

        With responseOptimum
        End With

        ' The variable is reused to hold the serialized response, which is what f_read returns,
        ' not a file path.
        leFichierOMA2PMS = responseOptimum.f_Serialize

        Return leFichierOMA2PMS
    End Function

End Class
