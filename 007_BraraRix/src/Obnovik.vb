' Sends a lens order from the host data to an external code-conversion web service and a
' Hoyailink2API session store, and later turns the stored answer back into host format. f_start is
' the entry point. On a creation it logs in to the service and converts each lens's order code and
' colour supplement into service lens codes. It writes those codes, with the prescription, frame
' and customer data, to an XML lens-order file, stores that file in a new Hoyailink2API session
' tagged with the order number, and launches the application on that session. A load first deletes
' any session carrying the order number and then creates the order again; a status request picks
' the newest file in the order's session directory, deserializes it as a lensOrder and serializes
' an optimumResponse from it. The service client, the login data in Log and the session identifier
' are instance state shared by all these steps, so f_start must run before any helper that reads
' them.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Windows.Forms
Imports BraraRix.obnovikRefService

''' <summary>
''' Instances keep one service client for their whole life. Each f_start call rebuilds Log and
''' reopens that client before dispatching.
''' </summary>
Public Class Obnovik
    ' Obnovik
    Private service As New obnovikRefService.CodeConversionPortTypeClient
    ''' <summary>
    ''' Set and read only by login and logout; every other service call passes Log.secKey directly.
    ''' </summary>
    Private secKey As String
    Private sessionFile As String
    ''' <summary>
    ''' Holds the id that converterLogin returns in f_newCommand, and f_creeFichierObnovikRequest
    ''' passes it to each conversion call. f_createSession then overwrites it with the id returned
    ''' by Hoyailink2API.createSession.
    ''' </summary>
    Private sessionIdent As String
    ''' <summary>
    ''' Rebuilt from O at the start of every f_start call; all service calls below read the key,
    ''' country code and format code from it.
    ''' </summary>
    Private Log As loginData
    Private currentOrder As Order

    ''' <summary>
    ''' Selects which side of the deserialized lensOrder f_getCodeLens reads.
    ''' </summary>
    Private Enum eCote
        Right
        Left
    End Enum

    'codes supplements
    '01=>coating
    '02=>Treatment Color
    '03=>frame color centration
    '04=>Frame Color surfaces
    '05=>Laser etching
    '06=>UV-check
    Private Enum eTypeSup
        Supplement
        Couleur
    End Enum

    ''' <summary>
    ''' Opens the service client, then dispatches on O.Interf.appelWS. CREATE returns the request
    ''' file path produced by f_newCommand. LOAD first calls f_loadSession to delete any stored
    ''' session whose commission equals the order number; a failure there is only shown in a message
    ''' box, its empty result is overwritten, and the order is then created exactly as in CREATE.
    ''' STATUS returns the path of the converted response file. Any other value returns an empty
    ''' string.
    ''' </summary>
    Friend Function f_start(ByVal O As iOptimum) As String
        Dim WSResult As String = ""
        Dim CreateOrderResult As String = ""

        Dim MyObnovik As New Order

        ' Must come before the branch, because every service call in every branch reads its key
        ' and codes.
        Log = New loginData(O)
        service.Open()
        Select Case O.Interf.appelWS

            Case iInterface.eTypeCommande.CREATE
                CreateOrderResult = f_newCommand(O)
                service.Close()

            Case iInterface.eTypeCommande.LOAD
                Try
                    CreateOrderResult = f_loadSession(O)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                CreateOrderResult = f_newCommand(O)
                service.Close()
            Case iInterface.eTypeCommande.STATUS
                ' f_getStatus returns the full path of the most recently accessed entry in the
                ' order's session directory. That path is handed to f_createReturnFile as the
                ' lensOrder file to read, and the path of the file it writes becomes the result.
                CreateOrderResult = f_getStatus(O.Commande.numCommande)
                CreateOrderResult = f_createReturnFile(O, CreateOrderResult)
        End Select


        Return CreateOrderResult

    End Function

    ''' <summary>
    ''' Logs in to the conversion service with the optician's account, builds the request file, then
    ''' stores it in a new Hoyailink2API session. The result is the request file path;
    ''' f_createSession returns the same path but its value is not used here.
    ''' </summary>
    Private Function f_newCommand(ByVal O As iOptimum) As String
        Dim Result As String
        Try
            ' A failed login ends the program. The catch shows the values used and then ends the
            ' whole process with End, so nothing after this point ever runs without a service
            ' session id.
            sessionIdent = service.converterLogin(Log.secKey, Log.countryCode, O.Interf.Opticien.numeroCompte, O.Interf.Opticien.login, O.Interf.Opticien.passWord)
        Catch ex As Exception
            Dim myMsg As String
            myMsg = "Le module d'interface présente un risque d'instabilité et va s'arrêter." & vbLf & vbLf
            myMsg = myMsg & "Log.secKey = " & Log.secKey & vbLf
            myMsg = myMsg & "Log.countryCode = " & Log.countryCode & vbLf
            myMsg = myMsg & "O.Interf.Opticien.numeroCompte = " & O.Interf.Opticien.numeroCompte & vbLf
            myMsg = myMsg & "O.Interf.Opticien.login = " & O.Interf.Opticien.login & vbLf
            ' The password is shown as asterisks of the same length: Space builds that many spaces
            ' and Replace turns each into an asterisk, so a six-character password appears as six
            ' asterisks.
            myMsg = myMsg & "O.Interf.Opticien.passWord = " & Replace(Space(O.Interf.Opticien.passWord.Length), " ", "*") & vbLf
            MessageBox.Show(myMsg, "Erreur d'authentification", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try

        Result = ""

        Result = f_creeFichierObnovikRequest(O)
        ' Must follow the request file creation, because f_createSession reads the file back from
        ' disk; it also replaces sessionIdent.
        f_createSession(Result, O)

        Return Result
    End Function



    '#############################################################
    '#														  	   	#
    '#	f_creeFichierObnovikRequest								#
    '#														  	    #
    '############################################################
    Private Function f_creeFichierObnovikRequest(ByVal O As iOptimum)
        ' Splits the client's lenses into left and right, converts each lens order code into the
        ' service's lens codes, overlays the physical and optical diameters and any colour
        ' supplement, and writes everything with f_createXmlFirstFile. The file path is returned,
        ' or an empty string when an older copy cannot be deleted. Errors from the conversion
        ' calls are rethrown, so no file is written from partial codes.
        Dim TmpVerre As iVerre
        Dim forObnovik$
        Dim Tmp_obnovikSupplement As obnovikRefService.ObnovikXMLColorCodes
        Dim WS_lensGaucheDroiteWS As lensGaucheDroiteWS
        Dim Tmp_obnovikXMLLensCodesD As New ObnovikXMLLensCodes
        Dim Tmp_obnovikXMLLensCodesG As New ObnovikXMLLensCodes
        Dim TmpSupplement As iVerreSupplement
        Dim TmpSupplementG As iVerreSupplement
        Dim MyVerreG As New iVerre
        Dim TmpVerreD As New iVerre
        Dim IndexOD As Integer = 0
        Dim IndexOG As Integer = 0
        Dim Index As Integer = 0

        '1 - définition des codes

        'Recherche des verres droit et gauche
        For Each TmpVerre In O.Client.Verres
            If TmpVerre.Position = iVerre.eOeil.Droit Then
                TmpVerreD = TmpVerre
                IndexOD = Index
            ElseIf TmpVerre.Position = iVerre.eOeil.Gauche Then
                MyVerreG = TmpVerre
                IndexOG = Index
            End If
            Index += 1
        Next

        'lens_selection_direct ->une création => pas de lens existant

        Try
            'Récupération du code lens
            Tmp_obnovikXMLLensCodesG = service.convertExtLensCodeToXML(Log.secKey, sessionIdent, Log.formatCode, MyVerreG.Detail.codeCommande)

            'Récupération du code lens
            Tmp_obnovikXMLLensCodesD = service.convertExtLensCodeToXML(Log.secKey, sessionIdent, Log.formatCode, TmpVerreD.Detail.codeCommande)

            ' Diameters override the converted codes only when positive, so a zero entry keeps
            ' what convertExtLensCodeToXML returned. The physical diameter is divided by 100 and
            ' rounded with Math.Round's default to-even rule: 6500 gives 65 and 6450 gives 64. The
            ' optical diameter is copied without scaling.
            If MyVerreG.Detail.diametrePhysique > 0 Then
                'le diamètre Physique est obligatoire
                Tmp_obnovikXMLLensCodesG.diameterPhysical = Math.Round(MyVerreG.Detail.diametrePhysique / 100)
                Tmp_obnovikXMLLensCodesG.diameterPhysicalSpecified = True
            End If
            If MyVerreG.Detail.diametreOptique > 0 Then
                Tmp_obnovikXMLLensCodesG.diameterOptical = MyVerreG.Detail.diametreOptique
                Tmp_obnovikXMLLensCodesG.diameterOpticalSpecified = True
            End If


            ' Same rules for the right lens.
            If TmpVerreD.Detail.diametrePhysique > 0 Then
                'le diamètre Physique est obligatoire
                Tmp_obnovikXMLLensCodesD.diameterPhysical = Math.Round(TmpVerreD.Detail.diametrePhysique / 100)
                Tmp_obnovikXMLLensCodesD.diameterPhysicalSpecified = True
            End If
            If TmpVerreD.Detail.diametreOptique > 0 Then
                Tmp_obnovikXMLLensCodesD.diameterOptical = TmpVerreD.Detail.diametreOptique
                Tmp_obnovikXMLLensCodesD.diameterOpticalSpecified = True
            End If

            'Recherche des supplements si besoin
            For Each TmpVerre In O.Client.Verres
                If TmpVerre.Position = iVerre.eOeil.Droit Then
                    Dim obnovikSupplement As obnovikRefService.ObnovikXMLColorCodes = New ObnovikXMLColorCodes
                    Dim TmpSupp As String
                    For Each TmpSupplement In TmpVerre.Supplements
                        'sauvegarde de la chaîne de caractere obnovikUp
                        TmpSupp = TmpSupplement.typeSupplement
                        Select Case TmpSupp
                            Case "04"
                                obnovikSupplement = service.convertExtColorCodeToXML(Log.secKey, sessionIdent, Log.formatCode, TmpSupplement.codeCommande)
                                Tmp_obnovikXMLLensCodesD.colorCode = obnovikSupplement.colorCode
                                Tmp_obnovikXMLLensCodesD.colorSaturation = obnovikSupplement.colorSaturation
                                Tmp_obnovikXMLLensCodesD.colorSaturationSpecified = True
                            Case "02"
                                'si besoin modification de la cmde WS
                        End Select
                    Next
                ElseIf TmpVerre.Position = iVerre.eOeil.Gauche Then
                    Dim obnovikSupplement As obnovikRefService.ObnovikXMLColorCodes = New ObnovikXMLColorCodes
                    Dim TmpSupp As String
                    For Each TmpSupplementG In TmpVerre.Supplements
                        'sauvegarde de la chaîne de caractere obnovikUp
                        TmpSupp = TmpSupplementG.typeSupplement
                        Select Case TmpSupp
                            Case "04"
                                obnovikSupplement = service.convertExtColorCodeToXML(Log.secKey, sessionIdent, Log.formatCode, TmpSupplementG.codeCommande)
                                Tmp_obnovikXMLLensCodesG.colorCode = obnovikSupplement.colorCode
                                Tmp_obnovikXMLLensCodesG.colorSaturation = obnovikSupplement.colorSaturation
                                Tmp_obnovikXMLLensCodesG.colorSaturationSpecified = True
                        End Select
                    Next
                End If
            Next

            Tmp_obnovikSupplement = New ObnovikXMLColorCodes

        Catch ex As Exception
            ' This catch rethrows, so no request file is written from partial codes.
            Throw
        End Try

        ' Left codes are passed first and right codes second. s_lens and s_lens_treatments read
        ' them back through lensG and lensD.
        WS_lensGaucheDroiteWS = New lensGaucheDroiteWS(Tmp_obnovikXMLLensCodesG, Tmp_obnovikXMLLensCodesD)
        forObnovik = Me.f_createXmlFirstFile(O, WS_lensGaucheDroiteWS)


        Return forObnovik
    End Function

    ''' <summary>
    ''' Copies the request XML into a Hoyailink2API session. The file is read whole, a session is
    ''' created, and the order number is set as its commission. The text is written as UTF-8 bytes
    ''' into a file resource named consultation-data. All handles are closed and the library
    ''' finalized before the application is launched on that session id. The input path is returned
    ''' unchanged.
    ''' </summary>
    Private Function f_createSession(ByVal obnovikRequestFile As String, ByVal O As iOptimum) As String
        Dim TmpString As String = ""
        Dim file As System.IO.StreamReader
        file = New System.IO.StreamReader(obnovikRequestFile)

        TmpString = file.ReadToEnd
        file.Close()

        ' Create a new session
        Hoyailink2API.initializeApplication(8192UI)
        ' The builder receives the new session id from createSession; its capacity is raised to
        ' 200 before the call, and the id is read back from it afterwards.
        Dim tmpId As New Text.StringBuilder(64)
        tmpId.EnsureCapacity(200)
        Dim sessionHandle As UInt32 = Hoyailink2API.createSession(tmpId)
        ' A zero handle only raises a message; the calls that follow still run with that handle.
        If sessionHandle = 0 Then
            MsgBox("Erreur lors de l'ouverture de session")
        End If

        'Set la Commande dans la session
        Hoyailink2API.setSessionCommission(sessionHandle, O.Commande.numCommande)

        ' The commission set above with the order number is the key that f_loadSession and
        ' f_getStatus later search on. As with the session, a zero file handle is reported but
        ' execution continues.
        Dim fileHandle As UInt32 = Hoyailink2API.createFile(sessionHandle, "consultation-data", 1002UI)
        If fileHandle = 0 Then
            MsgBox("Erreur dans la création du fichier")
        End If

        ' The byte count rather than the character count goes to writeFile, because accented
        ' characters take more than one UTF-8 byte: "é" is one character but two bytes.
        Dim encoding As New Text.UTF8Encoding
        Dim tmpBytes() As Byte = encoding.GetBytes(TmpString)

        ' Write an XML resource to the file
        Hoyailink2API.writeFile(fileHandle, tmpBytes, tmpBytes.Length)

        ' Close file and session handles, end connection to Hoyailink 2
        Hoyailink2API.closeFile(fileHandle)
        ' The id is read before the handles are released and replaces the service session id held
        ' in sessionIdent.
        sessionIdent = tmpId.ToString()
        Hoyailink2API.closeSession(sessionHandle)
        Hoyailink2API.finalizeApplication()

        ' Runs only after finalizeApplication, using the same id string the session was created
        ' with.
        Hoyailink2API.launchApplicationWithSession(16384UI, tmpId.ToString())

        Return obnovikRequestFile
    End Function

    ''' <summary>
    ''' Looks up the stored session whose commission equals the order number, records its id in
    ''' O.Interf.idTransaction (O is passed ByRef, so the caller sees it), and deletes that session.
    ''' The list is opened with a commission filter, yet each item is still compared, and the search
    ''' stops at the first match. The result is an empty string whether or not a session was found,
    ''' and f_start discards it.
    ''' </summary>
    Private Function f_loadSession(ByRef O As iOptimum) As String

        Dim numeroCommande As String = O.Commande.numCommande
        Dim sessionId As String = ""

        ' Initialize the hoyaiLink 2 DLL
        Hoyailink2API.initializeApplication(512UI)

        ' Open the session list
        Dim Filter As Hoyailink2API.SessionFilter
        Filter.commission = numeroCommande
        Dim SLH As UInt32 = Hoyailink2API.openSessionList(Filter)

        ' List session items
        Dim SessionItem As Hoyailink2API.SessionListItem
        Dim CurrentSessionItem As Hoyailink2API.SessionListItem
        Dim RetCode As Boolean

        RetCode = Hoyailink2API.getFirstSessionItem(SLH, SessionItem)

        ' Ends at the first matching item, or when getFirstSessionItem or getNextSessionItem
        ' reports no more items.
        Do Until RetCode = False
            If SessionItem.commission = numeroCommande Then
                sessionId = SessionItem.sessionId
                O.Interf.idTransaction = sessionId
                CurrentSessionItem = SessionItem
                Exit Do
            End If
            RetCode = Hoyailink2API.getNextSessionItem(SLH, SessionItem)
        Loop

        ' With no match, the list and the library are released and nothing is deleted.
        If sessionId = "" Then
            Hoyailink2API.closeSessionList(SLH)
            Hoyailink2API.finalizeApplication()
            Return ""
        End If

        ' The session is deleted by id while the list handle is still open; the list is closed
        ' afterwards.
        Hoyailink2API.deleteSession(sessionId)

        ' Close session list handle and end connection to Hoyailink 2
        Hoyailink2API.closeSessionList(SLH)
        Hoyailink2API.finalizeApplication()
        Return ""
    End Function

    ''' <summary>
    ''' Finds the first stored session whose commission equals numCommande, then returns the full
    ''' path of the entry in that session's directory under hoyaiLinkDirectory with the latest
    ''' last-access time, skipping session.meta. f_createReturnFile reads that path as a lensOrder.
    ''' </summary>
    Private Function f_getStatus(ByVal numCommande As String) As String
        ' Initialize the hoyaiLink 2 DLL
        Hoyailink2API.initializeApplication(512UI)

        Dim sessionId As String

        ' Open the session list
        Dim Filter As Hoyailink2API.SessionFilter
        Filter.commission = numCommande

        ' List session items
        Dim SessionItem As Hoyailink2API.SessionListItem
        Dim RetCode As Boolean

        sessionId = ""
        ' Opened with 0; matching to the order is done by comparing each item's commission in the
        ' loop.
        Dim SLH As UInt32 = Hoyailink2API.openSessionList(0)
        RetCode = Hoyailink2API.getFirstSessionItem(SLH, SessionItem)
        Do While RetCode
            If SessionItem.commission = numCommande Then
                sessionId = SessionItem.sessionId
                Exit Do
            End If
            RetCode = Hoyailink2API.getNextSessionItem(SLH, SessionItem)
        Loop


        Dim path As String
        ' When no session matches, sessionId stays empty and the path is the hoyaiLinkDirectory
        ' itself followed by a backslash, so that directory's own entries are scanned.
        path = Parametre.f_getParam(Parametre.eParam.hoyaiLinkDirectory) & "\" & sessionId


        Dim FIerreur, FIOK As System.IO.FileInfo
        Dim i As Integer
        'string for return
        Dim sFile As String

        FIOK = Nothing
        'listes des fichiers de log du répertoire
        Dim Files() As String = System.IO.Directory.GetFileSystemEntries(path)

        ' GetFileSystemEntries returns subdirectories as well as files. Both FileInfo variables
        ' start on the first entry. For an empty directory, Files(0) raises, the message is shown
        ' and FIOK stays Nothing; the loop then has no iterations and reading FIOK.FullName at the
        ' end raises NullReferenceException.
        Try
            FIerreur = New System.IO.FileInfo(Files(0))
            FIOK = New System.IO.FileInfo(Files(0))
        Catch ex As Exception

            MsgBox("Erreur non traitee - repertoire vide")

        End Try

        'on zappe l'entree "session.meta" qui ne change pas au cours du temps

        For i = 0 To Files.GetUpperBound(0)

            ' Take entries session.meta, a.xml accessed at 10:00 and b.xml at 10:05. The candidate
            ' starts at session.meta; a.xml replaces it because the candidate is session.meta, and
            ' b.xml replaces a.xml as the later access, so the result is b.xml. If session.meta is
            ' the only entry, it is returned.
            FIerreur = New System.IO.FileInfo(Files(i))

            System.Console.WriteLine("fiEnCours --> " & FIerreur.Name)
            System.Console.WriteLine("fiOk --> " & FIOK.Name)

            If FIerreur.Name.ToLower() <> "session.meta" Then
                ' A "session.meta" candidate is always replaced. Otherwise only a strictly later
                ' access time replaces the candidate, so on a tie the file listed first is kept.
                If FIOK.Name.ToLower() = "session.meta" OrElse FIOK.LastAccessTime < FIerreur.LastAccessTime Then
                    FIOK = FIerreur
                End If
            End If
        Next

        'FIOK.FullName contient le chemin et nom du fichier dans lequel on trouvera la reponse
        sFile = ""

        Hoyailink2API.closeSessionList(SLH)
        Hoyailink2API.finalizeApplication()

        Return FIOK.FullName
    End Function

    ''' <summary>
    ''' Reads the tool's lensOrder file and maps each side to an optimumResponseVerre. It writes the
    ''' result to the LORRONIX_Response path, replacing any existing file, and returns that path.
    ''' </summary>
    Private Function f_createReturnFile(ByVal O As iOptimum, ByVal sessionFile As String) As String

        ' dEpaisseur is not reset before the right lens, so it starts at the Decimal default of 0;
        ' the left lens resets it before its own block.
        Dim dEpaisseur, dEpaisseurMini, dEpaisseurCentre, dEpaisseurPercage As Decimal
        Dim reductionEp As Boolean
        Dim epaisseurPoint As String
        Dim fichierReturn As String = Parametre.f_getParam(Parametre.eParam.LORRONIX_Response)
        Dim Tmp_Now As Date = Now()
        Dim S_Now As String
        Dim myLens As lensOrder
        Dim RespOpt As optimumResponseMonture
        Dim xmlS As XmlSerializer
        Dim myOutputFile As StreamWriter
        Dim myPrism As prism
        Dim monReponse As optimumResponse
        Dim RVerre As optimumResponseVerre
        Dim LVerre As optimumResponseVerre
        Dim monRVerre As optimumResponseVerreSupplement
        Dim codeOptimum As String
        Dim sessionIdent As String
        'Now
        S_Now = Format(Year(Tmp_Now), "0000") & "-" & Format(Month(Tmp_Now), "00") & "-" & Format(Microsoft.VisualBasic.Day(Tmp_Now), "00") & " " & Format(Hour(Tmp_Now), "00") & ":" & Format(Minute(Tmp_Now), "00") & ":" & Format(Second(Tmp_Now), "00")

        Dim readFichier As StreamReader
        Dim Ser As XmlSerializer
        Dim myCoating As coatingType
        Dim myCartesian As cartesian
        Dim myPolar As polar

        ' A fresh converterLogin session is taken here and kept in a local sessionIdent that hides
        ' the field. It is passed to f_getCodeLens and f_getCodeSuppToOptimum. A login failure
        ' here is not caught and propagates out of f_start.
        sessionIdent = service.converterLogin(Log.secKey, Log.countryCode, O.Interf.Opticien.numeroCompte, O.Interf.Opticien.login, O.Interf.Opticien.passWord)
        'init
        myLens = New lensOrder
        ' The serializer is built from lensOrder's type. The reader is closed in Finally even when
        ' the file does not parse, and the parse error then propagates.
        Ser = New XmlSerializer(myLens.GetType)
        readFichier = New StreamReader(sessionFile)

        'lecture du fichier en format WS
        Try
            myLens = Ser.Deserialize(readFichier)
        Finally
            readFichier.Close()
        End Try

        'init
        monReponse = New optimumResponse
        ' verres(0) receives the right lens and verres(1) the left, each only when that side
        ' exists in the file, so monReponse.verres must already hold at least two slots.
        RVerre = New optimumResponseVerre
        LVerre = New optimumResponseVerre
        RespOpt = New optimumResponseMonture

        '#############################################
        '#														 #
        '#	Verre droit										#
        '#														 #
        '#############################################

        codeOptimum = ""
        reductionEp = False

        myPrism = New prism
        epaisseurPoint = ""

        With monReponse
            ' S_Now has the form yyyy-MM-dd HH:mm:ss with a 24-hour hour, built from the Format
            ' calls above.
            .transaction.dateTransaction = S_Now
            .transaction.idTransaction = O.Interf.idTransaction
            .transaction.nomWS = O.Interf.nomInterface
            .transaction.patientCommande = O.Commande.numCommande
            .transaction.patientId = O.Client.id.ToString
            ' Written as this fixed text; nothing later in the method changes it.
            .transaction.status = "A DEFINIR"
        End With

        'VERRE
        With RVerre
            ' The whole right-side block runs only when the file has a right lens. Otherwise
            ' verres(0) is left as it was, and the right prescription, frame and treatment
            ' sections are never read.
            If Not IsNothing(myLens.lens.lensright) Then

                ' f_getCodeLens converts the file's lens, material, diameters, coating and colour
                ' back into the EDI lens code; it returns an empty string when the conversion call
                ' fails.
                codeOptimum = f_getCodeLens(myLens, O, eCote.Right, sessionIdent)
                .code = codeOptimum

                .codeEDIFournisseur = "HOY"
                .oeil = optimumResponseVerreOeil.D
                .oeilSpecified = True

                'vad
                If Not IsNothing(myLens.prescription.prescriptionright.farpupildistance) AndAlso Not IsNothing(myLens.prescription.prescriptionright.nearpupildistance) Then

                ElseIf Not IsNothing(myLens.prescription.prescriptionright.farpupildistance) Or Not IsNothing(myLens.prescription.prescriptionright.nearpupildistance) Then
                    If Not IsNothing(myLens.prescription.prescriptionright.farpupildistance) Then
                    ElseIf Not IsNothing(myLens.prescription.prescriptionright.nearpupildistance) Then
                    End If
                End If

                If Not IsNothing(myLens.prescription.prescriptionright.measuredneardistance) Then
                    .distanceLectureVP = myLens.prescription.prescriptionright.measuredneardistance.Value
                End If


                'calcul de l'épaisseur
                dEpaisseurCentre = myLens.lensmanufacturingservices.lensmanufacturingservicesright.centerthickness.Value
                dEpaisseurMini = myLens.lensmanufacturingservices.lensmanufacturingservicesright.minimumedgethickness.Value
                dEpaisseurPercage = myLens.lensmanufacturingservices.lensmanufacturingservicesright.minimumthicknessatdrillhole.Value

                ' Priority is edge, then center, then drill hole. For center 2.1 and edge 1.5 the
                ' result is 1.5 with EDGE; for edge 0, center 2.1 and drill hole 1.8 it is 2.1
                ' with CENTER. reductionEp becomes True whenever any of the three is positive.
                If dEpaisseurPercage > 0 OrElse dEpaisseurMini > 0 OrElse dEpaisseurCentre > 0 Then
                    If dEpaisseurMini > 0 Then
                        dEpaisseur = dEpaisseurMini
                        epaisseurPoint = "EDGE"
                    ElseIf dEpaisseurCentre > 0 Then
                        dEpaisseur = dEpaisseurCentre
                        epaisseurPoint = "CENTER"
                    ElseIf dEpaisseurPercage > 0 Then
                        dEpaisseur = dEpaisseurPercage
                        epaisseurPoint = "DRILLHOLE"
                    End If
                    reductionEp = True
                End If
                ' With all three at zero, the thickness keeps its earlier value, the point falls
                ' back to EDGE and the flag is False. The flag is stored as the Boolean's text,
                ' True or False.
                .epaisseurCalculee = dEpaisseur
                .epaisseurPoint = IIf(epaisseurPoint.Length > 0, epaisseurPoint, "EDGE")
                .epaisseurReduction = reductionEp.ToString

                .sphere = myLens.prescription.prescriptionright.sphere
                .cylindre = myLens.prescription.prescriptionright.cylinder
                .axe = myLens.prescription.prescriptionright.axis
                .addition = myLens.prescription.prescriptionright.addition

                myPrism = New prism
                myPrism = myLens.prescription.prescriptionright.prism

                ' A missing prism leaves the prism fields unset; only a polar item fills
                ' prismeBase and prismePuissance.
                If Not IsNothing(myPrism) Then
                    If TypeOf myPrism.Item Is cartesian Then
                        myCartesian = myPrism.Item
                    ElseIf TypeOf myPrism.Item Is polar Then
                        myPolar = New polar
                        myPolar = myPrism.Item
                        .prismeBase = myPolar.baseangle
                        .prismePuissance = myPolar.resultingprism
                    End If
                End If

                ' Boxing sizes, bridge and pantoscopic angle are copied only when present, while
                ' the frame curvature angle below is turned into text without that check.
                If Not IsNothing(myLens.frameshape.frameshaperight.asize) Then
                    .boxingA = myLens.frameshape.frameshaperight.asize.Value
                End If

                If Not IsNothing(myLens.frameshape.frameshaperight.bsize) Then
                    .boxingB = myLens.frameshape.frameshaperight.bsize.Value
                End If

                If Not IsNothing(myLens.frameshape.framedbl) Then
                    .nez = myLens.frameshape.framedbl.Value
                End If

                If Not IsNothing(myLens.frameconsumerrelation.frameconsumerrelationright.pantoscopicangle) Then
                    .anglePantoscopique = myLens.frameconsumerrelation.frameconsumerrelationright.pantoscopicangle.Value.ToString
                End If

                .angleCourbure = myLens.frameconsumerrelation.frameconsumerrelationright.framecurvatureangle.ToString

                If Not IsNothing(myLens.prescription.prescriptionright.farpupildistance) Then
                    .demiEcartVL = myLens.prescription.prescriptionright.farpupildistance.Value
                End If

                If Not IsNothing(myLens.prescription.prescriptionright.nearpupildistance) Then
                    .demiEcartVP = myLens.prescription.prescriptionright.nearpupildistance.Value
                End If

                ' The eye point height is always tagged OVERBOX when present.
                If Not IsNothing(myLens.frameconsumerrelation.frameconsumerrelationright.eyepointheight) Then
                    .hauteur.position = "OVERBOX"
                    .hauteur.positionSpecified = True
                    .hauteur.value = myLens.frameconsumerrelation.frameconsumerrelationright.eyepointheight.Value.ToString
                End If

                .diametreOptique = myLens.lens.lensright.diameteroptical
                .diametrePhysique = myLens.lens.lensright.diameterphysical
                ' The base curve is copied only when its Specified flag is set. Any exception
                ' while reading it is swallowed, and baseSpeciale stays as it was.
                Try
                    'code special
                    'base speciale
                    If myLens.lensmanufacturingservices.lensmanufacturingservicesright.basecurveSpecified Then
                        .baseSpeciale = myLens.lensmanufacturingservices.lensmanufacturingservicesright.basecurve
                    End If
                Catch ex As Exception
                End Try

                ' The forced physical diameter arrives as raw XML nodes, and only the text of the
                ' first node is used. An empty array or any error leaves diametreSpecial
                ' unchanged.
                Try
                    Dim TmpXmlNode() As XmlNode
                    If Not IsNothing(myLens.lensmanufacturingservices.lensmanufacturingservicesright.forceddiameterphysical) Then
                        TmpXmlNode = myLens.lensmanufacturingservices.lensmanufacturingservicesright.forceddiameterphysical
                        If TmpXmlNode.Length > 0 Then
                            .diametreSpecial = TmpXmlNode(0).InnerText
                        End If
                    End If
                Catch ex As Exception
                End Try

                'coating
                codeOptimum = ""
                myCoating = New coatingType
                ' A conversion error is swallowed, leaving codeOptimum empty, so no coating supplement is
                ' added.
                Try
                    codeOptimum = f_getCodeSuppToOptimum(myLens.lenstreatments.lenstreatmentsright.coating, O, sessionIdent)
                Catch ex As Exception
                End Try

                ' Coating goes into supplements slot 0 and colour into slot 1 through SetValue, so
                ' .supplements must already be an array of at least two elements. An empty code
                ' leaves its slot untouched.
                If codeOptimum.Length > 0 Then
                    monRVerre = New optimumResponseVerreSupplement
                    monRVerre.code = codeOptimum
                    'ajout du supplement
                    monRVerre.nomSupplement = ""
                    .supplements.SetValue(monRVerre, 0)
                End If

                'couleur verre
                codeOptimum = ""
                Try
                    codeOptimum = f_getCodeSuppToOptimum(myLens.lenstreatments.lenstreatmentsright.color, O, sessionIdent)
                Catch ex As Exception
                End Try

                If codeOptimum.Length > 0 Then
                    monRVerre = New optimumResponseVerreSupplement
                    monRVerre.code = codeOptimum
                    'ajout du supplement
                    monRVerre.nomSupplement = ""
                    .supplements.SetValue(monRVerre, 1)
                End If
                ' Stored only at the end of the block, after every field of RVerre has been
                ' filled.
                monReponse.verres(0) = RVerre
            End If
        End With

        '#############################################
        '#														 #
        '#	Verre gauche									#
        '#														 #
        '#############################################

        dEpaisseur = 0
        ' The thickness, the flag and the point are reset here, so values from the right lens do
        ' not carry over into the left.
        reductionEp = False
        epaisseurPoint = ""
        With LVerre

            'VERRE
            If Not IsNothing(myLens.lens.lensleft) Then
                ' The left block repeats the right-side mapping, reading the left elements of the
                ' file and ending in verres(1).
                codeOptimum = f_getCodeLens(myLens, O, eCote.Left, sessionIdent)
                .code = codeOptimum

                .codeEDIFournisseur = "HOY"
                .oeil = optimumResponseVerreOeil.G
                .oeilSpecified = True
                'vad
                If Not IsNothing(myLens.prescription.prescriptionleft.farpupildistance) AndAlso Not IsNothing(myLens.prescription.prescriptionleft.nearpupildistance) Then

                ElseIf Not IsNothing(myLens.prescription.prescriptionleft.farpupildistance) Or Not IsNothing(myLens.prescription.prescriptionleft.nearpupildistance) Then
                    If Not IsNothing(myLens.prescription.prescriptionleft.farpupildistance) Then
                    ElseIf Not IsNothing(myLens.prescription.prescriptionleft.nearpupildistance) Then
                    End If
                End If

                If Not IsNothing(myLens.prescription.prescriptionleft.measuredneardistance) Then
                    .distanceLectureVP = myLens.prescription.prescriptionleft.measuredneardistance.Value
                End If
                dEpaisseurCentre = myLens.lensmanufacturingservices.lensmanufacturingservicesleft.centerthickness.Value
                dEpaisseurMini = myLens.lensmanufacturingservices.lensmanufacturingservicesleft.minimumedgethickness.Value
                dEpaisseurPercage = myLens.lensmanufacturingservices.lensmanufacturingservicesleft.minimumthicknessatdrillhole.Value

                If dEpaisseurPercage > 0 OrElse dEpaisseurMini > 0 OrElse dEpaisseurCentre > 0 Then
                    If dEpaisseurMini > 0 Then
                        dEpaisseur = dEpaisseurMini
                        epaisseurPoint = "EDGE"
                    ElseIf dEpaisseurCentre > 0 Then
                        dEpaisseur = dEpaisseurCentre
                        epaisseurPoint = "CENTER"
                    ElseIf dEpaisseurPercage > 0 Then
                        dEpaisseur = dEpaisseurPercage
                        epaisseurPoint = "DRILLHOLE"
                    End If
                    reductionEp = True
                End If
                .epaisseurCalculee = dEpaisseur
                .epaisseurPoint = IIf(epaisseurPoint.Length > 0, epaisseurPoint, "EDGE").ToString
                .epaisseurReduction = reductionEp.ToString

                .sphere = myLens.prescription.prescriptionleft.sphere
                .cylindre = myLens.prescription.prescriptionleft.cylinder
                .axe = myLens.prescription.prescriptionleft.axis
                .addition = myLens.prescription.prescriptionleft.addition

                myPrism = New prism
                myPrism = myLens.prescription.prescriptionleft.prism

                If Not IsNothing(myPrism) Then
                    If TypeOf myPrism.Item Is cartesian Then
                        myCartesian = myPrism.Item
                    ElseIf TypeOf myPrism.Item Is polar Then
                        myPolar = New polar
                        myPolar = myPrism.Item
                        .prismeBase = myPolar.baseangle
                        .prismePuissance = myPolar.resultingprism
                    End If
                End If

                If Not IsNothing(myLens.frameshape.frameshapeleft.asize) Then
                    .boxingA = myLens.frameshape.frameshapeleft.asize.Value
                End If
                If Not IsNothing(myLens.frameshape.frameshapeleft.bsize) Then
                    .boxingB = myLens.frameshape.frameshapeleft.bsize.Value
                End If
                If Not IsNothing(myLens.frameshape.framedbl) Then
                    .nez = myLens.frameshape.framedbl.Value
                End If

                If Not IsNothing(myLens.frameconsumerrelation.frameconsumerrelationleft.pantoscopicangle) Then
                    .anglePantoscopique = myLens.frameconsumerrelation.frameconsumerrelationleft.pantoscopicangle.Value.ToString
                End If
                .angleCourbure = myLens.frameconsumerrelation.frameconsumerrelationleft.framecurvatureangle.ToString

                If Not IsNothing(myLens.prescription.prescriptionleft.farpupildistance) Then
                    .demiEcartVL = myLens.prescription.prescriptionleft.farpupildistance.Value
                End If

                If Not IsNothing(myLens.prescription.prescriptionleft.nearpupildistance) Then
                    .demiEcartVP = myLens.prescription.prescriptionleft.nearpupildistance.Value
                End If

                If Not IsNothing(myLens.frameconsumerrelation.frameconsumerrelationleft.eyepointheight) Then
                    .hauteur.position = "OVERBOX"
                    .hauteur.positionSpecified = True
                    .hauteur.value = myLens.frameconsumerrelation.frameconsumerrelationleft.eyepointheight.Value.ToString
                End If

                .diametreOptique = myLens.lens.lensleft.diameteroptical
                .diametrePhysique = myLens.lens.lensleft.diameterphysical

                Try
                    'code special
                    'base speciale
                    If myLens.lensmanufacturingservices.lensmanufacturingservicesleft.basecurveSpecified Then
                        .baseSpeciale = myLens.lensmanufacturingservices.lensmanufacturingservicesleft.basecurve
                    End If
                Catch ex As Exception
                End Try

                Try
                    Dim TmpXmlNode() As XmlNode
                    If Not IsNothing(myLens.lensmanufacturingservices.lensmanufacturingservicesleft.forceddiameterphysical) Then
                        TmpXmlNode = myLens.lensmanufacturingservices.lensmanufacturingservicesleft.forceddiameterphysical
                        If TmpXmlNode.Length > 0 Then
                            .diametreSpecial = TmpXmlNode(0).InnerText
                        End If
                    End If
                Catch ex As Exception
                End Try


                'coating
                codeOptimum = ""
                Try
                    codeOptimum = f_getCodeSuppToOptimum(myLens.lenstreatments.lenstreatmentsleft.coating, O, sessionIdent)
                Catch ex As Exception
                End Try

                If codeOptimum.Length > 0 Then
                    monRVerre = New optimumResponseVerreSupplement
                    monRVerre.code = codeOptimum
                    'ajout du supplement
                    monRVerre.nomSupplement = ""
                    .supplements.SetValue(monRVerre, 0)
                End If

                'couleur verre
                codeOptimum = ""


                Try
                    codeOptimum = f_getCodeSuppToOptimum(myLens.lenstreatments.lenstreatmentsleft.color, O, sessionIdent)
                Catch ex As Exception
                End Try


                If codeOptimum.Length > 0 Then
                    monRVerre = New optimumResponseVerreSupplement
                    monRVerre.code = codeOptimum
                    'ajout du supplement
                    monRVerre.nomSupplement = ""
                    .supplements.SetValue(monRVerre, 1)
                End If
                monReponse.verres(1) = LVerre
            End If
        End With

        'MONTURE
        'init
        RespOpt.quantite = "1"
        ' Frame material comes from the file's frame type code when present; the quantity is
        ' always 1.
        If Not IsNothing(myLens.frameshape.frametypecode) Then
            RespOpt.matiere = myLens.frameshape.frametypecode
        End If

        monReponse.monture = RespOpt
        ' On the STATUS path, the service opened in f_start is closed here.
        service.Close()

        '#############################################
        '#														   #
        '#	Serialize										#
        '#														  #
        '#############################################
        xmlS = New XmlSerializer(GetType(optimumResponse))
        fichierReturn = Parametre.f_getParam(Parametre.eParam.LORRONIX_Response)
        ' A StreamWriter opened on a path overwrites any existing file. Close flushes the
        ' serialized optimumResponse before the path is returned.
        myOutputFile = New StreamWriter(fichierReturn)
        xmlS.Serialize(myOutputFile, monReponse)
        myOutputFile.Close()
        Return fichierReturn

    End Function

    ''' <summary>
    ''' Rebuilds the service's lens-code structure from one side of the lensOrder and asks the
    ''' service for the matching EDI lens code, using the session passed in T. Both diameters are
    ''' always flagged as specified. Coating and colour come from the first coating and the first
    ''' colour item. If either is missing, the exception is swallowed; because the coating is
    ''' assigned first, it is kept when only the colour is missing. On a failed conversion the error
    ''' is shown and an empty string is returned.
    ''' </summary>
    Private Function f_getCodeLens(ByVal Order As lensOrder, ByVal O As iOptimum, ByVal Cote As eCote, ByVal T As String) As String
        Dim WS_obnovikXMLLensCodes As obnovikRefService.ObnovikXMLLensCodes
        WS_obnovikXMLLensCodes = New obnovikRefService.ObnovikXMLLensCodes


        'value
        Dim forOptimum As String = ""

        Select Case Cote
            Case eCote.Right

                WS_obnovikXMLLensCodes.lensCode = Order.lens.lensright.lenscode
                WS_obnovikXMLLensCodes.materialCode = Order.lens.lensright.materialcode
                'diametres 
                WS_obnovikXMLLensCodes.diameterOptical = Order.lens.lensright.diameteroptical
                WS_obnovikXMLLensCodes.diameterOpticalSpecified = True
                WS_obnovikXMLLensCodes.diameterPhysical = Order.lens.lensright.diameterphysical
                WS_obnovikXMLLensCodes.diameterPhysicalSpecified = True

                Try
                    WS_obnovikXMLLensCodes.coatingCode = Order.lenstreatments.lenstreatmentsright.coating(0).coatingcode
                    WS_obnovikXMLLensCodes.colorCode = Order.lenstreatments.lenstreatmentsright.color.Items(0).ToString
                Catch ex As Exception
                End Try
            Case eCote.Left

                WS_obnovikXMLLensCodes.lensCode = Order.lens.lensleft.lenscode
                WS_obnovikXMLLensCodes.materialCode = Order.lens.lensleft.materialcode
                WS_obnovikXMLLensCodes.diameterOptical = Order.lens.lensleft.diameteroptical
                WS_obnovikXMLLensCodes.diameterPhysical = Order.lens.lensleft.diameterphysical
                'diametres 

                WS_obnovikXMLLensCodes.diameterOpticalSpecified = True
                WS_obnovikXMLLensCodes.diameterPhysicalSpecified = True

                Try
                    WS_obnovikXMLLensCodes.coatingCode = Order.lenstreatments.lenstreatmentsleft.coating(0).coatingcode
                    WS_obnovikXMLLensCodes.colorCode = Order.lenstreatments.lenstreatmentsleft.color.Items(0).ToString
                Catch ex As Exception
                End Try
        End Select
        forOptimum = ""
        Try
            'authentification non nécessaire (cas particulier)
            ' recuperation de la reference du verre unitair
            forOptimum = service.convertXmlToExtLensCode(Log.secKey, T, WS_obnovikXMLLensCodes, "edi")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return forOptimum
    End Function

    ''' <summary>
    ''' Converts one treatment from the lensOrder into an EDI code, choosing the service call from
    ''' the runtime type of myObj. An array of coatingType uses the coating code of its first
    ''' element. A colorType uses its first item as the colour code and, when present, its second as
    ''' the saturation. An empty coating array, a colour with no items, Nothing or any other type
    ''' returns an empty string without a service call. myResult is declared Object, so its members
    ''' are bound at run time.
    ''' </summary>
    Private Function f_getCodeSuppToOptimum(ByVal myObj As System.Object, ByVal O As iOptimum, ByVal numSession As String) As String
        Dim myResult As Object
        Dim dCoating() As coatingType
        Dim myColor As colorType

        Dim forOptimum As String = ""

        If TypeOf myObj Is coatingType() Then
            dCoating = myObj

            myResult = New obnovikRefService.ObnovikXMLCoatingCodes

            If dCoating.Length > 0 Then
                myResult.coatingCode = dCoating(0).coatingcode
            End If

            ' For an empty array coatingCode was never assigned, so the service call is skipped
            ' and an empty string is returned.
            If Not IsNothing(myResult.coatingcode) Then
                forOptimum = service.convertXmlToExtCoatingCode(Log.secKey, numSession, myResult, "edi")
            End If
        ElseIf TypeOf (myObj) Is colorType Then

            myColor = myObj

            If myColor.Items.Length > 0 Then
                myResult = New obnovikRefService.ObnovikXMLColorCodes

                If myColor.Items.Length > 0 Then
                    myResult.colorCode = myColor.Items(0)
                    ' Saturation is flagged as specified even when only a colour code is present,
                    ' in which case the saturation keeps its default value.
                    myResult.colorSaturationSpecified = True
                    If myColor.Items.Count > 1 Then
                        myResult.colorSaturation = myColor.Items(1)
                    End If

                End If

                forOptimum = service.convertXmlToExtColorCode(Log.secKey, numSession, myResult, "edi")
            End If
        End If

        Return forOptimum
    End Function

    ''' <summary>
    ''' Transforme les informations saisies en informations EDI
    ''' </summary>
    ''' <param name="code"></param>
    ''' <param name="O"></param>
    ''' <param name="numSession"></param>
    ''' <param name="leType"></param>
    ''' <returns>string code EDI</returns>
    ''' <remarks></remarks>
    Private Function f_getCodeSuppToObnovik(ByVal code As String, ByVal O As iOptimum, ByVal numSession As String, ByVal leType As eTypeSup) As String
        Dim myCoating As Object
        Dim forOptimum As String = ""

        Try
            Select Case leType
                Case eTypeSup.Supplement
                    myCoating = New obnovikRefService.ObnovikXMLCoatingCodes
                    myCoating = service.convertExtCoatingCodeToXML(Log.secKey, numSession, "edi", code)
                    Dim myCodATag As coatingType() = myCoating

                Case eTypeSup.Couleur
                    myCoating = New obnovikRefService.ObnovikXMLColorCodes
                    myCoating = service.convertExtColorCodeToXML(Log.secKey, numSession, "edi", code)
                    Dim myCodATag As coatingType() = myCoating


            End Select
        Catch ex As Exception
        End Try
        Return forOptimum
    End Function

    ''' <summary>
    ''' Writes obnovikRequest.xml in obnovikDirectory, deleting any older copy first. If the delete fails,
    ''' the error is shown and "" is returned.
    ''' </summary>
    Friend Function f_createXmlFirstFile(ByVal Optimum As iOptimum, ByVal Lens As lensGaucheDroiteWS) As String

        Dim forObnovik As String = ""
        Dim fichier As String

        ' The file name is fixed, so every order overwrites the same obnovikRequest.xml in
        ' obnovikDirectory.
        Dim repertoire As String = Parametre.f_getParam(Parametre.eParam.obnovikDirectory)
        fichier = repertoire & "\obnovikRequest.xml"

        ' The output is indented and UTF-8; with the default settings, XmlWriter.Create also
        ' writes an XML declaration.
        Dim settings As XmlWriterSettings = New XmlWriterSettings()
        settings.Indent = True
        settings.NewLineOnAttributes = False
        settings.Encoding = System.Text.Encoding.UTF8

        If IO.File.Exists(fichier) Then

            Try
                IO.File.Delete(fichier)
            Catch ex As Exception
                MsgBox(ex.Message)
                Return ""
            End Try
        End If

        ' The sections are written in this fixed sequence under the lens-order root, whose number
        ' attribute is the order number; moving a call moves its element in the file. Using
        ' disposes the writer even when a section throws.
        Using W As XmlWriter = XmlWriter.Create(fichier, settings)
            W.WriteStartElement("lens-order")
            W.WriteAttributeString("number", Optimum.Commande.numCommande)


            s_settings(W, Optimum)
            s_customer(W, Optimum)
            s_consumer(W, Optimum)
            s_prescription(W, Optimum)
            s_lens(W, Optimum, Lens)
            s_lens_manufacturing_services(W, Optimum)
            s_lens_treatments(W, Optimum, Lens)
            s_frame_consumer_relation(W, Optimum)
            s_frame_shape(W, Optimum)
            s_lens_frame_services(W, Optimum)
            s_commercial(W, Optimum)


            W.WriteEndElement()
            W.Flush()
            W.Close()

        End Using

        Return fichier

    End Function

    ''' <summary>
    ''' Récupération de la session de la transaction OBNOVIK
    ''' </summary>
    ''' <param name="SessionName">Non de la session OBNOVIK</param>
    ''' <returns>Retourne le nom du fichier de reponse</returns>
    ''' <remarks></remarks>
    ''' <history>22/06/2012 Renommage de la fonction e f_getStatus qui existe dans 
    ''' la classe LORRONIX_Front_Office
    ''' </history>
    Private Function f_getSessionFile(ByVal SessionName As String) As String

        ' Same directory scan as f_getStatus, but a candidate is replaced only by a strictly later
        ' access time. So if the first entry is session.meta and no other entry was accessed
        ' later, session.meta is returned.
        Dim path As String
        path = Parametre.f_getParam(Parametre.eParam.hoyaiLinkDirectory) & "\" & SessionName
        Dim FIerreur, FIOK As System.IO.FileInfo
        Dim i As Integer


        'Message file
        FIOK = Nothing

        'listes des fichiers de log du répertoire
        Dim Files() As String = System.IO.Directory.GetFileSystemEntries(path)


        Try
            FIerreur = New System.IO.FileInfo(Files(0))
            FIOK = New System.IO.FileInfo(Files(0))
        Catch ex As Exception

            MsgBox("Erreur non traitee - repertoire vide")

        End Try

        'on zappe l'entree "session.meta" qui ne change pas au cours du temps

        For i = 0 To Files.GetUpperBound(0)

            FIerreur = New System.IO.FileInfo(Files(i))

            System.Console.WriteLine("fiEnCours --> " & FIerreur.Name)
            System.Console.WriteLine("fiOk --> " & FIOK.Name)

            If FIerreur.Name.ToLower() <> "session.meta" Then
                If FIOK.LastAccessTime < FIerreur.LastAccessTime Then
                    FIOK = FIerreur
                End If
            End If
        Next

        'FIOK.FullName contient le chemin et nom du fichier dans lequel on trouvera la reponse
        Return FIOK.FullName
    End Function

    ''' <summary>
    ''' Writes the fixed manufacturer, country and language codes, plus one history entry naming the
    ''' calling program, its version and a creation timestamp.
    ''' </summary>
    Private Sub s_settings(ByRef W As XmlWriter, ByVal O As iOptimum)
        Dim DateCreate As String
        Dim MyNow As Date = Now()

        ' Format with "00" sets a minimum of two digits, so the four-digit year is kept whole. The
        ' result has the form yyyy-MM-ddTHH:mm:ss, with a 24-hour hour and no time zone.
        DateCreate = Format(Year(MyNow), "00") & "-" & Format(Month(MyNow), "00") & "-" & Format(Microsoft.VisualBasic.Day(Now), "00") & "T" & Format(Hour(MyNow), "00") & ":" & Format(Minute(MyNow), "00") & ":" & Format(Second(MyNow), "00")

        W.WriteStartElement("settings")
        W.WriteElementString("manufacturer-code", "hcom")
        W.WriteElementString("country-code", "FR")
        W.WriteElementString("language-code", "fr")
        W.WriteStartElement("history")
        W.WriteStartElement("history-entry")
        W.WriteElementString("program-code", O.Interf.nomPMS)
        W.WriteElementString("program-version", O.Interf.versionPMS)
        W.WriteElementString("create-time", DateCreate)
        W.WriteEndElement()
        W.WriteEndElement()
        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The customer number is the optician's account number, the same value passed to
    ''' converterLogin in f_newCommand.
    ''' </summary>
    Private Sub s_customer(ByRef W As XmlWriter, ByVal O As iOptimum)
        W.WriteStartElement("customer")
        W.WriteElementString("customer-number", O.Interf.Opticien.numeroCompte)
        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Storage agreement is always written as true. The address ends with the fixed text France as
    ''' county code and FR as country code.
    ''' </summary>
    Private Sub s_consumer(ByRef W As XmlWriter, ByVal O As iOptimum)
        W.WriteStartElement("consumer")
        W.WriteElementString("data-storage-agreed", "true")
        W.WriteStartElement("person")
        W.WriteElementString("first-name", O.Client.etatCivil.Prenom)
        W.WriteElementString("last-name", O.Client.etatCivil.Nom)
        W.WriteEndElement()
        W.WriteStartElement("address")
        W.WriteElementString("street", O.Client.etatCivil.Adr1)
        W.WriteElementString("zip", O.Client.etatCivil.CP)
        W.WriteElementString("city", O.Client.etatCivil.Ville)
        W.WriteElementString("county-code", "France")
        W.WriteElementString("country-code", "FR")
        W.WriteEndElement()
        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes one side element per client lens: Droit maps to prescription-right and every other
    ''' position to prescription-left. Sphere is always written; cylinder and axis only when the
    ''' cylinder is positive; addition only when positive; and a polar prism when either base or
    ''' prism is positive. Inset and the far and near pupil distances are in mm and written only
    ''' when positive.
    ''' </summary>
    Private Sub s_prescription(ByRef W As XmlWriter, ByVal O As iOptimum)

        W.WriteStartElement("prescription")

        Dim myCote As String
        Dim Lens As iVerre

        For Each Lens In O.Client.Verres
            If Lens.Position = iVerre.eOeil.Droit Then
                myCote = "prescription-right"
            Else
                myCote = "prescription-left"
            End If

            W.WriteStartElement(myCote)

            W.WriteElementString("sphere", Lens.Prescription.Sphere)

            If Lens.Prescription.Cylindre > 0 Then
                W.WriteElementString("cylinder", Lens.Prescription.Cylindre)
                W.WriteElementString("axis", Lens.Prescription.Axe)
            End If

            If Lens.Prescription.Addition > 0 Then
                W.WriteElementString("addition", Lens.Prescription.Addition)
            End If

            If Lens.Prescription.Base1 > 0 OrElse Lens.Prescription.Prisme1 > 0 Then
                W.WriteStartElement("prism")
                W.WriteStartElement("polar")

                W.WriteElementString("base-angle", Lens.Prescription.Base1)
                W.WriteElementString("resulting-prism", Lens.Prescription.Prisme1)
                W.WriteEndElement()
                W.WriteEndElement()
            End If

            If Lens.Mesures.Inset > 0 Then
                W.WriteStartElement("inset")
                W.WriteAttributeString("unit", "mm")
                W.WriteString(Lens.Mesures.Inset)
                W.WriteEndElement()
            End If

            If Lens.Mesures.demiEcartVL > 0 Then
                W.WriteStartElement("far-pupil-distance")
                W.WriteAttributeString("unit", "mm")
                W.WriteString(Lens.Mesures.demiEcartVL)
                W.WriteEndElement()
            End If

            If Lens.Mesures.demiEcartVP > 0 Then
                W.WriteStartElement("near-pupil-distance")
                W.WriteAttributeString("unit", "mm")
                W.WriteString(Lens.Mesures.demiEcartVP)
                W.WriteEndElement()
            End If

            ' The reading distance is a client-level value in cm, so the same figure is repeated
            ' in every side element; f_createReturnFile reads it back per side into
            ' distanceLectureVP.
            If O.Client.Mesures.distanceLecture > 0 Then
                W.WriteStartElement("measured-near-distance")
                W.WriteAttributeString("unit", "cm")
                W.WriteString(O.Client.Mesures.distanceLecture.ToString)
                W.WriteEndElement()
            End If

            W.WriteEndElement()

        Next
        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes one side element per client lens, taking the right or left converted codes by
    ''' position. Each holds quantity 1, the design, direction, material and progression codes when
    ''' not Nothing, the two diameters, and always the lens code.
    ''' </summary>
    Private Sub s_lens(ByRef W As XmlWriter, ByVal O As iOptimum, ByVal Lens As lensGaucheDroiteWS)
        W.WriteStartElement("lens")

        Dim myCote As String
        Dim TmpLentille As New ObnovikXMLLensCodes
        Dim MyVerre As iVerre
        For Each MyVerre In O.Client.Verres
            If MyVerre.Position = iVerre.eOeil.Droit Then
                myCote = "lens-right"
                TmpLentille = Lens.lensD
            Else
                myCote = "lens-left"
                TmpLentille = Lens.lensG
            End If


            W.WriteStartElement(myCote)
            W.WriteElementString("quantity", "1")

            If Not IsNothing(TmpLentille.designCode) Then
                W.WriteElementString("design-code", TmpLentille.designCode)  'mat
            End If

            If Not IsNothing(TmpLentille.designDirectionCode) Then
                W.WriteElementString("design-direction-code", TmpLentille.designDirectionCode)  'mat
            End If

            'materiau de la lentille
            If Not IsNothing(TmpLentille.materialCode) Then
                W.WriteElementString("material-code", TmpLentille.materialCode)  'mat
            End If

            If Not IsNothing(TmpLentille.progressionZoneLengthCode) Then
                W.WriteElementString("progression-zone-length-code", TmpLentille.progressionZoneLengthCode)  'mat
            End If

            If Not IsNothing(TmpLentille.diameterPhysical) Then
                W.WriteElementString("diameter-physical", TmpLentille.diameterPhysical.ToString)
            End If
            If Not IsNothing(TmpLentille.diameterOptical) Then
                W.WriteElementString("diameter-optical", TmpLentille.diameterOptical.ToString)
            End If

            W.WriteElementString("lens-code", TmpLentille.lensCode)  'mat

            W.WriteEndElement()

        Next
        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' A side element is written only when that lens's thickness is positive, so base curve and
    ''' forced diameter are also omitted for a lens with no thickness. The thickness type picks the
    ''' element: BORD gives the minimum edge thickness, CENTRE the center thickness, POINT the
    ''' minimum at the drill hole, and Aucun writes the side element with no thickness.
    ''' f_createReturnFile maps these three back to EDGE, CENTER and DRILLHOLE.
    ''' </summary>
    Private Sub s_lens_manufacturing_services(ByRef W As XmlWriter, ByVal O As iOptimum)
        Dim myCote As String = ""
        W.WriteStartElement("lens-manufacturing-services")

        Dim MyVerre As iVerre
        For Each MyVerre In O.Client.Verres
            If MyVerre.Position = iVerre.eOeil.Droit Then
                myCote = "lens-manufacturing-services-right"
            Else
                myCote = "lens-manufacturing-services-left"
            End If
            If MyVerre.Mesures.Epaisseur > 0 Then
                W.WriteStartElement(myCote)
                Select Case MyVerre.Mesures.epaisseurType
                    Case iVerreMesures.eEpaisseurType.Aucun
                    Case iVerreMesures.eEpaisseurType.BORD
                        W.WriteStartElement("minimum-edge-thickness")
                        W.WriteAttributeString("unit", "mm")
                        W.WriteString(MyVerre.Mesures.Epaisseur.ToString)
                        W.WriteEndElement()
                    Case iVerreMesures.eEpaisseurType.CENTRE
                        W.WriteStartElement("center-thickness")
                        W.WriteAttributeString("unit", "mm")
                        W.WriteString(MyVerre.Mesures.Epaisseur.ToString)
                        W.WriteEndElement()
                    Case iVerreMesures.eEpaisseurType.POINT
                        W.WriteStartElement("minimum-thickness-at-drillhole")
                        W.WriteAttributeString("unit", "mm")
                        W.WriteString(MyVerre.Mesures.Epaisseur.ToString)
                        W.WriteEndElement()
                    Case Else
                End Select
                If MyVerre.Mesures.baseSpeciale > 0 Then
                    W.WriteElementString("base-curve", MyVerre.Mesures.baseSpeciale.ToString)
                End If

                If MyVerre.Mesures.diametreSpecial > 0 Then
                    W.WriteElementString("forced-diameter-physical", MyVerre.Mesures.diametreSpecial.ToString)
                End If

                W.WriteEndElement()
            End If
        Next
        ' Written once after all side elements, always false.
        W.WriteElementString("slab-off", "false")
        W.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Each side element holds one coating element per supplement of that lens: a lens with two
    ''' supplements gets two identical coating entries, and a lens with none gets an empty side
    ''' element. Coating and colour codes come from the converted lens codes, not from the
    ''' supplement being iterated.
    ''' </summary>
    Private Sub s_lens_treatments(ByRef W As XmlWriter, ByVal O As iOptimum, ByVal Lens As lensGaucheDroiteWS)
        Dim TmpLens As New ObnovikXMLLensCodes

        W.WriteStartElement("lens-treatments")
        Dim myCote As String
        Dim MyVerre As iVerre
        Dim MySupplement As iVerreSupplement

        For Each MyVerre In O.Client.Verres
            If MyVerre.Position = iVerre.eOeil.Droit Then
                myCote = "lens-treatments-right"
                TmpLens = Lens.lensD
            Else
                myCote = "lens-treatments-left"
                TmpLens = Lens.lensG
            End If

            W.WriteStartElement(myCote)

            For Each MySupplement In MyVerre.Supplements
                Try
                    W.WriteStartElement("coating")

                    ' An absent coating code still leaves an empty coating element.
                    If Not IsNothing(TmpLens.coatingCode) Then
                        W.WriteElementString("coating-code", TmpLens.coatingCode)
                    End If

                    W.WriteEndElement()

                    If Not IsNothing(TmpLens.colorCode) Then
                        W.WriteStartElement("color")


                        W.WriteElementString("color-code", TmpLens.colorCode)
                        ' CInt rounds to the nearest integer, with halves going to the even
                        ' neighbour, so a saturation of 2.5 is written as 2.
                        W.WriteElementString("color-saturation", CInt(TmpLens.colorSaturation))
                        TmpLens.colorSaturationSpecified = True

                        W.WriteEndElement()
                    End If

                Catch ex As Exception
                    MsgBox("erreur dans le test des traitements")
                    Debugger.Break()
                End Try

            Next
            W.WriteEndElement()
        Next
        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' For each lens, always writes the eye point height measured from the bottom rim, plus a
    ''' cornea distance when positive. The frame's pantoscopic and face-form angles are added when
    ''' positive; since they come from the frame, both sides repeat them. With no lenses at all,
    ''' empty right and left elements are written instead.
    ''' </summary>
    Private Sub s_frame_consumer_relation(ByRef W As XmlWriter, ByVal O As iOptimum)
        W.WriteStartElement("frame-consumer-relation")
        Dim myCote As String = ""
        Dim Added As Boolean = False

        Dim MyVerre As iVerre
        For Each MyVerre In O.Client.Verres
            If MyVerre.Position = iVerre.eOeil.Droit Then
                myCote = "frame-consumer-relation-right"
            Else
                myCote = "frame-consumer-relation-left"
            End If

            W.WriteStartElement(myCote)

            W.WriteStartElement("eye-point-height")
            W.WriteAttributeString("type", "bottom-rim")
            W.WriteAttributeString("unit", "mm")
            W.WriteString(MyVerre.Mesures.Hauteur.ToString)
            W.WriteEndElement()

            If MyVerre.Mesures.distanceVO > 0 Then
                W.WriteStartElement("cornea-distance")
                W.WriteAttributeString("measurementMethod", "fcd")
                W.WriteAttributeString("unit", "mm")
                W.WriteString(MyVerre.Mesures.distanceVO.ToString)
                W.WriteEndElement()
            End If

            If O.Client.Monture.anglePantoscopique > 0 Then
                W.WriteStartElement("pantoscopic-angle")
                W.WriteAttributeString("measurementMethod", "wpa")
                W.WriteString(O.Client.Monture.anglePantoscopique.ToString)
                W.WriteEndElement()
            End If

            If O.Client.Monture.angleCourbure > 0 Then
                W.WriteElementString("frame-face-form-angle", O.Client.Monture.angleCourbure.ToString)
            End If
            W.WriteEndElement()
            Added = True
        Next
        If Added = False Then
            W.WriteElementString("frame-consumer-relation-right", "")
            W.WriteElementString("frame-consumer-relation-left", "")
        End If


        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Both side elements carry the frame's A and B boxing sizes, identical for right and left. The
    ''' bridge element from the D size follows the side elements and is written only when positive.
    ''' </summary>
    Private Sub s_frame_shape(ByRef W As XmlWriter, ByVal O As iOptimum)
        Dim myCote As String = ""
        Dim Added As Boolean = False

        W.WriteStartElement("frame-shape")

        Dim MyVerre As iVerre
        For Each MyVerre In O.Client.Verres
            If MyVerre.Position = iVerre.eOeil.Droit Then
                myCote = "frame-shape-right"
            Else
                myCote = "frame-shape-left"
            End If

            W.WriteStartElement(myCote)
            W.WriteStartElement("a-size")
            W.WriteAttributeString("unit", "mm")
            W.WriteString(O.Client.Monture.Boxing.A.ToString)
            W.WriteEndElement()

            W.WriteStartElement("b-size")
            W.WriteAttributeString("unit", "mm")
            W.WriteString(O.Client.Monture.Boxing.B.ToString)
            W.WriteEndElement()
            W.WriteEndElement()
        Next

        If O.Client.Monture.Boxing.D > 0 Then
            W.WriteStartElement("frame-dbl")
            W.WriteAttributeString("unit", "mm")
            W.WriteString(O.Client.Monture.Boxing.D.ToString)
            W.WriteEndElement()
        End If

        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Always states that remote edging is not wanted, with an empty quality attribute.
    ''' </summary>
    Private Sub s_lens_frame_services(ByRef W As XmlWriter, ByVal O As iOptimum)
        W.WriteStartElement("lens-frame-services")
        W.WriteStartElement("remote-edging")
        W.WriteAttributeString("quality", "")
        W.WriteString("false")
        W.WriteEndElement()
        W.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The commission is the order number, the same value f_createSession sets on the session and
    ''' the session searches match on.
    ''' </summary>
    Private Sub s_commercial(ByRef W As XmlWriter, ByVal O As iOptimum)
        W.WriteStartElement("commercial")
        W.WriteElementString("commission", O.Commande.numCommande)
        W.WriteElementString("order-type", "normal")
        W.WriteEndElement()
    End Sub


    ''' <summary>
    ''' Builds a new client from the obnovikURL parameter and logs in. Setting Expect100Continue to
    ''' False applies to the whole process. Basic credentials are attached only when Log.login is
    ''' set.
    ''' </summary>
    Private Sub login()

        Try
            System.Net.ServicePointManager.Expect100Continue = False

            Dim basicHttpBinding1 As New BasicHttpBinding
            Dim endPointAddress1 As New EndpointAddress(Parametre.f_getParam(Parametre.eParam.obnovikURL))
            service = New obnovikRefService.CodeConversionPortTypeClient(basicHttpBinding1, endPointAddress1)

            If Log.login IsNot Nothing Then
                basicHttpBinding1.Security.Mode = BasicHttpSecurityMode.TransportCredentialOnly

                basicHttpBinding1.Security.Transport.ClientCredentialType = HttpClientCredentialType.Basic

                service.ClientCredentials.UserName.UserName = Log.login
                service.ClientCredentials.UserName.Password = Log.pwd
            End If
            secKey = Log.secKey

            ' Uses Log.user as the account argument; the returned id is kept in sessionIdent,
            ' which logout passes back with secKey.
            sessionIdent = service.converterLogin(secKey, Log.countryCode, Log.user, Log.login, Log.pwd)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Ends the service session opened by login, using the key and id that login stored.
    ''' </summary>
    Private Sub logout()
        service.converterLogout(secKey, sessionIdent)
    End Sub

    ''' <summary>
    ''' Walks the unfiltered session list and returns the id of the first item whose commission
    ''' equals numCommande, or an empty string when none matches. Each non-matching commission is
    ''' shown in a message box along the way.
    ''' </summary>
    Private Function f_getSessionId(ByVal numCommande As String) As String
        Dim sessionId As String = ""

        ' Initialize the hoyaiLink 2 DLL
        Hoyailink2API.initializeApplication(8192UI)

        Dim list_handle As UInt32 = 0

        Dim sessionItem As New Hoyailink2API.SessionListItem

        ' Open the session list
        list_handle = Hoyailink2API.openSessionList(0)
        ' A zero handle is reported, but the loop still runs with it.
        If list_handle = 0 Then
            MsgBox("Erreur d'ouverture openSessionList()")
        End If

        ' List session items
        Do While Hoyailink2API.getNextSessionItem(list_handle, sessionItem)

            If sessionItem.commission = numCommande Then
                sessionId = sessionItem.sessionId
                Exit Do
            Else
                MsgBox("sessionItem.commission = " & sessionItem.commission)
            End If

        Loop

        ' Close session list handle and end connection to Hoyailink 2
        Hoyailink2API.closeSession(list_handle)
        Hoyailink2API.finalizeApplication()

        Return sessionId
    End Function


End Class
