' Turns a saved XML web-service response (Ws_response_lireCV.xml in the startup folder) into
' database rows. It first reads the card-level fields. It then reads the beneficiary whose birth
' date and birth rank match the person returned by tmp_Database.Search_Infos_Assure_Selectionne,
' along with that beneficiary's mutual, AMO and coverage periods. Results go to T_InfosCarteVitale
' in two statements (insert or update, then a period update) and may go on to T_AttestationAMC.
' All three statements share the module-level Connection, which stays open from the first execute
' until a return closes it. Every row is keyed on Val(Accueil.Zt_Option1.Text), and failures are
' reported through the Accueil fields with code "103".
Imports System.Data.OleDb
Imports System.Xml

Partial Module Sv_Database

    ''' <summary>
    ''' Returns a Boolean boxed in Object: True when the work succeeds or is skipped on purpose,
    ''' False on a missing numSecu or a failed SQL statement. AssureExiste chooses UPDATE over
    ''' INSERT for T_InfosCarteVitale. AssureExisteAMC makes the same choice for T_AttestationAMC,
    ''' and together with a dateUpdate less than 30 days old it skips the attestation step entirely.
    ''' All parameters are untyped, so they are compared and converted late.
    ''' </summary>
    Public Function Create_Update_InfosCV(ByVal AssureExiste, ByVal AssureExisteAMC, ByVal dateUpdate, ByVal ID) As Object
        Dim _codeInR, CaisseGestionnaire, centreGestionnaire, _codeGestion, _TypeCarte, _NumSerieCarte, _DateValidite As String
        Dim _NumSecu, _codeCleFinale, numSecuCertif, RangNaissance, _NumSecuAssure As String
        Dim _empreinteCV, complement, _TypeCarteSrv As String
        Dim orgaGestRisqueAT, orgaGestAT1, idAT1, orgaGestAT2, idAT2 As String
        Dim rsc As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim initSQL As String
        Dim Rupfladmin, cleNumSecu, cleNumSecuCarte As String
        Dim _retourWS1, _retourWS2 As String
        Dim indicGestSep As Integer
        Dim typeContratSrv As String
        Dim typeContratNum As Integer
        ' These Byte counters hold the number of period nodes found, not the number stored; only
        ' nine slots per kind exist. The per-loop counter nbPeriodes is also a Byte that starts at
        ' 1, so a 255th node in one list would raise an OverflowException on the increment, and
        ' this function does not catch it.
        Dim nbPeriodesMut, nbPeriodesAMO, nbPeriodesCC As Byte
        Dim indicTraitSTS, _aiguillageSTSSrv, _critSecondaire, codeRoutage, _idHoteSrv, _domaineSrv, _DateDebutSTS, _DateFinSTS, DateControle As String

        ' These four start empty and are handed to Search_Infos_Assure_Selectionne just below.
        ' Whatever _codeCleFinale and RangNaissance hold after that call is what the beneficiary
        ' XPath filters compare against dateNaissance and rangNaissance.
        numSecuCertif = ""
        _codeCleFinale = ""
        RangNaissance = ""
        _NumSecuAssure = ""
        Dim ControlRetour As String = ""
        _retourWS1 = ""
        _retourWS2 = ""

        ' Recuperation des infos de l'assuré selectionné avant creation infos carte vitale
        Dim Controle As Boolean
        ' The birth date comes back in _codeCleFinale and the birth rank in RangNaissance. Every
        ' later beneficiary query builds its XPath predicate from these two strings, so the right
        ' beneficiary is picked only if they match the XML text exactly.
        Controle = tmp_Database.Search_Infos_Assure_Selectionne(numSecuCertif, _codeCleFinale, RangNaissance, _NumSecuAssure)

        Dim vitaleXML As New Xml.XmlDocument
        Dim ndlist As XmlNodeList
        ' The response file must already exist in the application folder. XmlDocument.Load throws
        ' if it is missing or malformed, and that exception leaves this function before any
        ' database work starts.
        vitaleXML.Load(Application.StartupPath & "\Ws_response_lireCV.xml")

        Dim _numAMO As String = ""
        Dim DateEnCours As String = ""
        ' Builds today's date as an eight-digit yyyyMMdd string. Such strings convert with Val to
        ' numbers that sort in calendar order, which is what every date comparison further down
        ' depends on.
        DateEnCours = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))

        ' An absolute path from the single document element matches at most one node, so the loop
        ' below runs once or not at all. If the root is not HTTPResponse, every card field keeps
        ' its empty default, _NumSecu stays empty, and the function later returns False with
        ' "numSecu absent".
        ndlist = vitaleXML.DocumentElement.SelectNodes("/HTTPResponse")
        _codeInR = ""
        CaisseGestionnaire = ""
        centreGestionnaire = ""
        orgaGestRisqueAT = ""
        orgaGestAT1 = ""
        idAT1 = ""
        orgaGestAT2 = ""
        idAT2 = ""
        _codeGestion = ""
        _empreinteCV = ""
        complement = ""
        _TypeCarte = ""
        _NumSerieCarte = ""
        _DateValidite = ""
        _TypeCarteSrv = ""
        _NumSecu = ""

        For Each noeuds As XmlNode In ndlist
            ' Each field uses the same pattern: SelectSingleNode returns Nothing when the element
            ' is absent, reading InnerText on Nothing throws, and the Catch puts in the default. A
            ' missing element and an empty element therefore both usually end up as "".
            Try
                ControlRetour = noeuds.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                ' A response without codeRetour is recorded as "101" instead of an empty string.
                ControlRetour = "101"
            End Try
            Try
                _retourWS1 = noeuds.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                _retourWS1 = "erreur de Lecture Ws_response_flireCPS"
            End Try

            Try
                _retourWS2 = noeuds.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                ' Unlike the other fields, a missing idSession leaves Nothing rather than "".
                _retourWS2 = Nothing
            End Try

            Try
                ' The card-level values sit under empteCV-style child paths of
                ' HTTPResponse/empreinteCV. topOpposition and topPartielle are stored later in the
                ' RUF1_ADM and RUF2_ADM columns.
                _empreinteCV = noeuds.SelectSingleNode("empreinteCV/topOpposition").InnerText
            Catch ex As Exception
                _empreinteCV = ""
            End Try

            Try
                complement = noeuds.SelectSingleNode("empreinteCV/topPartielle").InnerText
            Catch ex As Exception
                complement = ""
            End Try
            Try
                _TypeCarte = noeuds.SelectSingleNode("empreinteCV/typeCarte").InnerText
            Catch ex As Exception
                _TypeCarte = ""
            End Try
            Try
                _NumSerieCarte = noeuds.SelectSingleNode("empreinteCV/numSerieCV").InnerText
            Catch ex As Exception
                _NumSerieCarte = ""
            End Try
            Try
                _DateValidite = noeuds.SelectSingleNode("empreinteCV/dateValid").InnerText
            Catch ex As Exception
                _DateValidite = ""
            End Try
            Try
                _TypeCarteSrv = noeuds.SelectSingleNode("empreinteCV/typeIdentPorteurCarte").InnerText
            Catch ex As Exception
                _TypeCarteSrv = ""
            End Try
            ' numSecu must end up at least two characters long. Otherwise the function returns
            ' False before any SQL runs, because its last two characters are split off as the key
            ' column.
            Try
                _NumSecu = noeuds.SelectSingleNode("empreinteCV/numSecu").InnerText
            Catch ex As Exception
                _NumSecu = ""
            End Try

            Try
                _codeInR = noeuds.SelectSingleNode("empreinteCV/codeRegime").InnerText
            Catch ex As Exception
                _codeInR = ""
            End Try
            Try
                CaisseGestionnaire = noeuds.SelectSingleNode("empreinteCV/caisseGest").InnerText
            Catch ex As Exception
                CaisseGestionnaire = ""
            End Try
            Try
                centreGestionnaire = noeuds.SelectSingleNode("empreinteCV/centreGest").InnerText
            Catch ex As Exception
                centreGestionnaire = ""
            End Try
            Try
                _codeGestion = noeuds.SelectSingleNode("empreinteCV/codeGest").InnerText
            Catch ex As Exception
                _codeGestion = ""
            End Try

            ' recuperation donnees AT
            Try
                ' The donneesAT values feed the ORG_GE, ORG_GE1/IDT_AT1 and ORG_GE2/IDT_AT2
                ' columns. The matching GST_CD and IDT_AT columns receive the empty Rupfladmin
                ' string instead.
                orgaGestRisqueAT = noeuds.SelectSingleNode("empreinteCV/donneesAT/orgaGestRisqueAT").InnerText
            Catch ex As Exception
                orgaGestRisqueAT = ""
            End Try
            Try
                orgaGestAT1 = noeuds.SelectSingleNode("empreinteCV/donneesAT/orgaGestAT1").InnerText
            Catch ex As Exception
                orgaGestAT1 = ""
            End Try
            Try
                idAT1 = noeuds.SelectSingleNode("empreinteCV/donneesAT/idAT1").InnerText
            Catch ex As Exception
                idAT1 = ""
            End Try
            Try
                orgaGestAT2 = noeuds.SelectSingleNode("empreinteCV/donneesAT/orgaGestAT2").InnerText
            Catch ex As Exception
                orgaGestAT2 = ""
            End Try
            Try
                idAT2 = noeuds.SelectSingleNode("empreinteCV/donneesAT/idAT2").InnerText
            Catch ex As Exception
                idAT2 = ""
            End Try
            ' Concatenates regime, caisse and centre codes in that order. For example, "01", "123"
            ' and "4567" give "011234567".
            _numAMO = _codeInR & CaisseGestionnaire & centreGestionnaire
        Next

        Dim _empreinteCVTrouve As Integer = 0
        Dim marqueurF001Trouve As Boolean = False
        ' InStr is 1-based and returns 0 when the marker is absent. Any libRetour containing
        ' "[SSV-f001]" sets marqueurF001Trouve, and that flag later suppresses reading the
        ' periodeCodeCouverture nodes, so nbPeriodesCC becomes 0 and all ALD slots stay empty.
        _empreinteCVTrouve = InStr(_retourWS1, "[SSV-f001]")
        If _empreinteCVTrouve <> 0 Then
            marqueurF001Trouve = True
        End If

        ' Boucle de lecture des infos beneficiaires

        ndlist = vitaleXML.DocumentElement.SelectNodes("/HTTPResponse/empreinteCV/beneficiaire[dateNaissance='" & _codeCleFinale & "'][rangNaissance='" & RangNaissance & "']")
        ' The predicate compares dateNaissance and rangNaissance as strings with the values from
        ' the selected person. When nothing matches, the beneficiary loop below does not run, so
        ' names, addresses, service codes, mutual and AMC data all stay empty.
        Dim add_chaine As String = "/HTTPResponse/empreinteCV/beneficiaire[dateNaissance='" & _codeCleFinale & "'][rangNaissance='" & RangNaissance & "']"
        Dim nomUsage As String = ""
        Dim nomPatronymique As String = ""
        Dim Prenom As String = ""
        Dim Adresse1 As String = ""
        Dim Adresse2 As String = ""
        Dim Adresse3 As String = ""
        Dim Adresse4 As String = ""
        Dim Adresse5 As String = ""
        Dim DateCertifNumSecu As String = ""
        Dim QualiteBeneficiaire As String = ""
        Dim CodeServiceAMOBenef As String = ""
        Dim DateDebutSrvAMOBenef As String = ""
        Dim DateFinSrvAMOBenef As String = ""
        Dim TopDeclarationMT As String
        Dim mutnum As String = ""
        Dim garanties As String = ""
        Dim indicTraitMutuelle As String = ""
        Dim TypeMut As String = ""
        Dim ServiceSrv As String = ""
        Dim AiguillageSTS As String = ""
        Dim numAMC As String = ""
        Dim numEDISrv As String = ""
        Dim numAdherentSrv As String = ""
        Dim indicTraitAMCSrv As String = ""
        Dim TypeMutuelleSrv As String = ""
        Dim ServiceMutuelleSrv As String = ""
        Dim AiguillageSTSSrv As String = ""
        Dim routageAMC As String = ""
        Dim idHoteAMC As String = ""
        Dim domaineAMC As String = ""
        Dim dateDebutAMC As String = ""
        Dim dateFnAMC As String = ""
        Dim Initial As Boolean = False
        ' If several beneficiary nodes match, each iteration overwrites the same variables, so the
        ' last matching node in document order supplies the values.
        For Each noeuds As XmlNode In ndlist

            Try
                nomUsage = noeuds.SelectSingleNode("nomUsuel").InnerText
            Catch ex As Exception
                nomUsage = ""
            End Try
            Try
                nomPatronymique = noeuds.SelectSingleNode("nomFamille").InnerText
            Catch ex As Exception
                nomPatronymique = ""
            End Try
            Try
                Prenom = noeuds.SelectSingleNode("prenom").InnerText
            Catch ex As Exception
                Prenom = ""
            End Try
            Try
                Adresse1 = noeuds.SelectSingleNode("adresse1").InnerText
            Catch ex As Exception
                Adresse1 = ""
            End Try
            Try
                Adresse2 = noeuds.SelectSingleNode("adresse2").InnerText
            Catch ex As Exception
                Adresse2 = ""
            End Try
            Try
                Adresse3 = noeuds.SelectSingleNode("adresse3").InnerText
            Catch ex As Exception
                Adresse3 = ""
            End Try
            Try
                Adresse4 = noeuds.SelectSingleNode("adresse4").InnerText
            Catch ex As Exception
                Adresse4 = ""
            End Try
            Try
                Adresse5 = noeuds.SelectSingleNode("adresse5").InnerText
            Catch ex As Exception
                Adresse5 = ""
            End Try

            ' Overwrites the value obtained from the database with the card's certified number for
            ' this beneficiary. Later it is split into a body and a two-character key the same way
            ' as _NumSecu.
            Try
                numSecuCertif = noeuds.SelectSingleNode("numSecuCertif").InnerText
            Catch ex As Exception
                numSecuCertif = ""
            End Try

            Try
                DateCertifNumSecu = noeuds.SelectSingleNode("dateCertifNumSecu").InnerText
            Catch ex As Exception
                DateCertifNumSecu = ""
            End Try

            ' Reloaded from the matched node. The XPath filter required string equality, so these
            ' keep the same text, and the later period queries built from them select under the
            ' same beneficiary.
            Try
                _codeCleFinale = noeuds.SelectSingleNode("dateNaissance").InnerText
            Catch ex As Exception
                _codeCleFinale = ""
            End Try

            Try
                RangNaissance = noeuds.SelectSingleNode("rangNaissance").InnerText
            Catch ex As Exception
                RangNaissance = ""
            End Try

            Try
                QualiteBeneficiaire = noeuds.SelectSingleNode("qualite").InnerText
            Catch ex As Exception
                QualiteBeneficiaire = ""
            End Try

            Try
                CodeServiceAMOBenef = noeuds.SelectSingleNode("codeSrvAMOBenef").InnerText
            Catch ex As Exception
                CodeServiceAMOBenef = ""
            End Try
            Try
                DateDebutSrvAMOBenef = noeuds.SelectSingleNode("dateDebSrvAMOBenef").InnerText
            Catch ex As Exception
                DateDebutSrvAMOBenef = ""
            End Try
            Try
                DateFinSrvAMOBenef = noeuds.SelectSingleNode("dateFinSrvAMOBenef").InnerText
            Catch ex As Exception
                DateFinSrvAMOBenef = ""
            End Try
            Try
                TopDeclarationMT = noeuds.SelectSingleNode("topDeclarationMT").InnerText
            Catch ex As Exception
                TopDeclarationMT = ""
            End Try
            ' Fields from donneesMutuelle and donneesAMC are read independently; a node may carry
            ' either block, both, or neither. Which block wins for the shared STS and type columns
            ' is decided after the loop by whether numAMC is non-empty.
            Try
                mutnum = noeuds.SelectSingleNode("donneesMutuelle/mutnum").InnerText
            Catch ex As Exception
                mutnum = ""
            End Try
            Try
                garanties = noeuds.SelectSingleNode("donneesMutuelle/garanties").InnerText
            Catch ex As Exception
                garanties = ""
            End Try
            Try
                indicTraitMutuelle = noeuds.SelectSingleNode("donneesMutuelle/indicTraitMutuelle").InnerText
            Catch ex As Exception
                indicTraitMutuelle = ""
            End Try
            Try
                TypeMut = noeuds.SelectSingleNode("donneesMutuelle/typeService").InnerText
            Catch ex As Exception
                TypeMut = ""
            End Try
            Try
                ServiceSrv = noeuds.SelectSingleNode("donneesMutuelle/service").InnerText
            Catch ex As Exception
                ServiceSrv = ""
            End Try
            Try
                AiguillageSTS = noeuds.SelectSingleNode("donneesMutuelle/aiguillageSTS").InnerText
            Catch ex As Exception
                AiguillageSTS = ""
            End Try
            Try
                numAMC = noeuds.SelectSingleNode("donneesAMC/numAMC").InnerText
            Catch ex As Exception
                numAMC = ""
            End Try
            Try
                numEDISrv = noeuds.SelectSingleNode("donneesAMC/numEDI").InnerText
            Catch ex As Exception
                numEDISrv = ""
            End Try
            Try
                numAdherentSrv = noeuds.SelectSingleNode("donneesAMC/numAdherent").InnerText
            Catch ex As Exception
                numAdherentSrv = ""
            End Try
            Try
                indicTraitAMCSrv = noeuds.SelectSingleNode("donneesAMC/indicTraitAMC").InnerText
            Catch ex As Exception
                indicTraitAMCSrv = ""
            End Try
            Try
                TypeMutuelleSrv = noeuds.SelectSingleNode("donneesAMC/typeService").InnerText
            Catch ex As Exception
                TypeMutuelleSrv = ""
            End Try
            Try
                ServiceMutuelleSrv = noeuds.SelectSingleNode("donneesAMC/service").InnerText
            Catch ex As Exception
                ServiceMutuelleSrv = ""
            End Try
            Try
                AiguillageSTSSrv = noeuds.SelectSingleNode("donneesAMC/aiguillageSTS").InnerText
            Catch ex As Exception
                AiguillageSTSSrv = ""
            End Try

            Try
                routageAMC = noeuds.SelectSingleNode("donneesAMC/codeRoutage").InnerText
            Catch ex As Exception
                routageAMC = ""
            End Try
            Try
                idHoteAMC = noeuds.SelectSingleNode("donneesAMC/idHote").InnerText
            Catch ex As Exception
                idHoteAMC = ""
            End Try
            Try
                domaineAMC = noeuds.SelectSingleNode("donneesAMC/domaine").InnerText
            Catch ex As Exception
                domaineAMC = ""
            End Try
            Try
                dateDebutAMC = noeuds.SelectSingleNode("donneesAMC/dateDebut").InnerText
            Catch ex As Exception
                dateDebutAMC = ""
            End Try
            Try
                dateFnAMC = noeuds.SelectSingleNode("donneesAMC/dateFin").InnerText
            Catch ex As Exception
                dateFnAMC = ""
            End Try
        Next

        ' ReportMut ends up as "" or a one-character code. When non-empty, it is written alone to
        ' infosMut.TXT after the database updates.
        Dim ReportMut As String = ""

        ' Val reads leading digits, so "01" gives 1 and an empty code gives 0, which matches no
        ' case. A default is filled in only when the card carries neither a mutual number nor an
        ' AMC number. For example, code "03" with both empty sets mutnum to "88888888" and
        ' ReportMut to "4".
        Select Case Val(CodeServiceAMOBenef)
            Case 1
                If mutnum = "" And numAMC = "" Then
                    mutnum = "99999997"
                    Initial = False
                    ReportMut = "1"
                End If
            Case 2
                If mutnum = "" And numAMC = "" Then
                    mutnum = "88888888"
                    Initial = False
                    ReportMut = "2"
                End If
            Case 3
                If mutnum = "" And numAMC = "" Then
                    mutnum = "88888888"
                    Initial = False
                    ReportMut = "4"
                End If
            Case 10    ' contrat AMC
                If mutnum = "" And numAMC = "" Then
                    ' Code 10 fills numAMC rather than mutnum. Because the AMC copy just below
                    ' runs afterwards, that block's values then replace the mutual-side ones even
                    ' though the XML gave no AMC data.
                    numAMC = "55555551"
                    Initial = False
                    ReportMut = "3"
                End If

        End Select

        ' Any non-empty string is greater than "". When an AMC number exists, the donneesAMC
        ' values for STS routing, processing indicator, service type and service overwrite the
        ' donneesMutuelle ones, and those overwritten values are what the IND_STS, TRT_MUT,
        ' TYP_MUT and SER_MUT columns receive.
        If numAMC > "" Then
            AiguillageSTS = AiguillageSTSSrv
            indicTraitMutuelle = indicTraitAMCSrv
            TypeMut = TypeMutuelleSrv
            ServiceSrv = ServiceMutuelleSrv
        End If

        ' These codes are handled after the AMC copy. Code 14 therefore fills numAMC without
        ' pulling in the donneesAMC fields. Codes 11 to 13 fill mutnum, and the first block cannot
        ' already have filled it because its cases are 1, 2, 3 and 10.
        Select Case Val(CodeServiceAMOBenef)

            Case 11 ' ACS
                Initial = False
                If mutnum = "" And numAMC = "" Then
                    mutnum = "44444446"
                    Initial = True
                End If
            Case 12
                If mutnum = "" And numAMC = "" Then
                    mutnum = "11111119"
                    Initial = True
                End If
            Case 13
                If mutnum = "" And numAMC = "" Then
                    mutnum = "22222228"
                    Initial = True
                End If
            Case 14
                If mutnum = "" And numAMC = "" Then
                    numAMC = "33333337"
                    Initial = True
                End If
        End Select

        ' Compares numerically, so these numbers set Initial whether they came from the XML or
        ' from the defaults above. Leading zeros or spaces in the XML text do not prevent a match.
        Select Case Val(mutnum)
            Case 11111119, 22222228, 33333337
                Initial = True
        End Select

        ' determine les droits AMO du rattachement ou AlD

        Dim DebutDroits As String = ""
        Dim FinDroits As String = ""
        ' Acts as a 1-based slot index for whichever period list is being read. It is reset before
        ' each reuse.
        Dim nbPeriodes As Byte = 1
        ' Mutual periods are the periodeMutuelle children of the matched beneficiary's
        ' donneesMutuelle. AMO periods and coverage periods are queried the same way further down
        ' from sibling elements.
        ndlist = vitaleXML.DocumentElement.SelectNodes("/HTTPResponse/empreinteCV/beneficiaire[dateNaissance='" & _codeCleFinale & "'][rangNaissance='" & RangNaissance & "']/donneesMutuelle/periodeMutuelle")

        Dim DebutDroitsMut1 As String = ""
        Dim FinDroitsMut1 As String = ""
        Dim DebutDroitsMut2 As String = ""
        Dim FinDroitsMut2 As String = ""
        Dim DebutDroitsMut3 As String = ""
        Dim FinDroitsMut3 As String = ""
        Dim DebutDroitsMut4 As String = ""
        Dim FinDroitsMut4 As String = ""
        Dim DebutDroitsMut5 As String = ""
        Dim FinDroitsMut5 As String = ""
        Dim DebutDroitsMut6 As String = ""
        Dim FinDroitsMut6 As String = ""
        Dim DebutDroitsMut7 As String = ""
        Dim FinDroitsMut7 As String = ""
        Dim DebutDroitsMut8 As String = ""
        Dim FinDroitsMut8 As String = ""
        Dim DebutDroitsMut9 As String = ""
        Dim FinDroitsMut9 As String = ""

        ' Periodes mutuelle
        For Each noeuds As XmlNode In ndlist
            Try
                DebutDroits = noeuds.SelectSingleNode("dateDebut").InnerText
            Catch ex As Exception
                DebutDroits = ""
            End Try

            Try
                FinDroits = noeuds.SelectSingleNode("dateFin").InnerText
            Catch ex As Exception
                FinDroits = ""
            End Try

            ' The first node goes to slot 1, the second to slot 2, and so on. Nodes after the
            ' ninth are read and counted but stored nowhere. For example, 11 periodeMutuelle nodes
            ' fill slots 1 to 9, and nbPeriodesMut becomes 11.
            Select Case nbPeriodes
                Case 1
                    DebutDroitsMut1 = DebutDroits
                    FinDroitsMut1 = FinDroits
                Case 2
                    DebutDroitsMut2 = DebutDroits
                    FinDroitsMut2 = FinDroits
                Case 3
                    DebutDroitsMut3 = DebutDroits
                    FinDroitsMut3 = FinDroits
                Case 4
                    DebutDroitsMut4 = DebutDroits
                    FinDroitsMut4 = FinDroits
                Case 5
                    DebutDroitsMut5 = DebutDroits
                    FinDroitsMut5 = FinDroits
                Case 6
                    DebutDroitsMut6 = DebutDroits
                    FinDroitsMut6 = FinDroits
                Case 7
                    DebutDroitsMut7 = DebutDroits
                    FinDroitsMut7 = FinDroits
                Case 8
                    DebutDroitsMut8 = DebutDroits
                    FinDroitsMut8 = FinDroits
                Case 9
                    DebutDroitsMut9 = DebutDroits
                    FinDroitsMut9 = FinDroits
            End Select
            nbPeriodes = nbPeriodes + 1
        Next

        ' The counter is one past the last node processed, so subtracting 1 gives the node count:
        ' 0 when the list is empty, 3 for three nodes.
        nbPeriodesMut = nbPeriodes - 1

        ' Periode AMO
        ndlist = vitaleXML.DocumentElement.SelectNodes("/HTTPResponse/empreinteCV/beneficiaire[dateNaissance='" & _codeCleFinale & "'][rangNaissance='" & RangNaissance & "']/periodeDroitsAMO")

        Dim DebutDroitsAMO1 As String = ""
        Dim FinDroitsAMO1 As String = ""
        Dim DebutDroitsAMO2 As String = ""
        Dim FinDroitsAMO2 As String = ""
        Dim DebutDroitsAMO3 As String = ""
        Dim FinDroitsAMO3 As String = ""
        Dim DebutDroitsAMO4 As String = ""
        Dim FinDroitsAMO4 As String = ""
        Dim DebutDroitsAMO5 As String = ""
        Dim FinDroitsAMO5 As String = ""
        Dim DebutDroitsAMO6 As String = ""
        Dim FinDroitsAMO6 As String = ""
        Dim DebutDroitsAMO7 As String = ""
        Dim FinDroitsAMO7 As String = ""
        Dim DebutDroitsAMO8 As String = ""
        Dim FinDroitsAMO8 As String = ""
        Dim DebutDroitsAMO9 As String = ""
        Dim FinDroitsAMO9 As String = ""
        ' Resets the slot index so the AMO periods start again at slot 1.
        nbPeriodes = 1
        ndlist = vitaleXML.DocumentElement.SelectNodes("/HTTPResponse/empreinteCV/beneficiaire[dateNaissance='" & _codeCleFinale & "'][rangNaissance='" & RangNaissance & "']/periodeDroitsAMO")

        For Each noeuds As XmlNode In ndlist
            Try
                DebutDroits = noeuds.SelectSingleNode("dateDebut").InnerText
            Catch ex As Exception
                DebutDroits = ""
            End Try

            Try
                FinDroits = noeuds.SelectSingleNode("dateFin").InnerText
            Catch ex As Exception
                FinDroits = ""
            End Try

            Select Case nbPeriodes
                Case 1
                    DebutDroitsAMO1 = DebutDroits
                    FinDroitsAMO1 = FinDroits
                Case 2
                    DebutDroitsAMO2 = DebutDroits
                    FinDroitsAMO2 = FinDroits
                Case 3
                    DebutDroitsAMO3 = DebutDroits
                    FinDroitsAMO3 = FinDroits
                Case 4
                    DebutDroitsAMO4 = DebutDroits
                    FinDroitsAMO4 = FinDroits
                Case 5
                    DebutDroitsAMO5 = DebutDroits
                    FinDroitsAMO5 = FinDroits
                Case 6
                    DebutDroitsAMO6 = DebutDroits
                    FinDroitsAMO6 = FinDroits
                Case 7
                    DebutDroitsAMO7 = DebutDroits
                    FinDroitsAMO7 = FinDroits
                Case 8
                    DebutDroitsAMO8 = DebutDroits
                    FinDroitsAMO8 = FinDroits
                Case 9
                    DebutDroitsAMO9 = DebutDroits
                    FinDroitsAMO9 = FinDroits
            End Select
            nbPeriodes = nbPeriodes + 1
        Next

        ' Number of periodeDroitsAMO nodes, stored unquoted in Info_CV_NB_DRT_AMO by the period
        ' update.
        nbPeriodesAMO = nbPeriodes - 1


        ' code Ald Droit Amo 
        ndlist = vitaleXML.DocumentElement.SelectNodes("/HTTPResponse/empreinteCV/beneficiaire[dateNaissance='" & _codeCleFinale & "'][rangNaissance='" & RangNaissance & "']/periodeCodeCouverture")

        ' Each coverage period carries four values (ALD code, start, situation code, end), and
        ' they are kept together in one numbered slot.
        Dim codeAld As String = ""
        Dim codeSituation As String = ""

        Dim codeALD1 As String = ""
        Dim debutCouvertureALD1 As String = ""
        Dim codeSituationALD1 As String = ""
        Dim finCouvertureALD1 As String = ""
        Dim codeALD2 As String = ""
        Dim debutCouvertureALD2 As String = ""
        Dim codeSituationALD2 As String = ""
        Dim finCouvertureALD2 As String = ""
        Dim codeALD3 As String = ""
        Dim debutCouvertureALD3 As String = ""
        Dim codeSituationALD3 As String = ""
        Dim finCouvertureALD3 As String = ""
        Dim codeALD4 As String = ""
        Dim debutCouvertureALD4 As String = ""
        Dim codeSituationALD4 As String = ""
        Dim finCouvertureALD4 As String = ""
        Dim codeALD5 As String = ""
        Dim debutCouvertureALD5 As String = ""
        Dim codeSituationALD5 As String = ""
        Dim finCouvertureALD5 As String = ""
        Dim codeALD6 As String = ""
        Dim debutCouvertureALD6 As String = ""
        Dim codeSituationALD6 As String = ""
        Dim finCouvertureALD6 As String = ""
        Dim codeALD7 As String = ""
        Dim debutCouvertureALD7 As String = ""
        Dim codeSituationALD7 As String = ""
        Dim finCouvertureALD7 As String = ""
        Dim codeALD8 As String = ""
        Dim debutCouvertureALD8 As String = ""
        Dim codeSituationALD8 As String = ""
        Dim finCouvertureALD8 As String = ""
        Dim codeALD9 As String = ""
        Dim debutCouvertureALD9 As String = ""
        Dim codeSituationALD9 As String = ""
        Dim finCouvertureALD9 As String = ""

        ' With the "[SSV-f001]" marker present, coverage periods are not read at all. nbPeriodesCC
        ' is 0 and every ALD slot column is written as an empty string. Otherwise the coverage
        ' periods use the same nine-slot scheme as the other lists.
        Select Case marqueurF001Trouve
            Case True
                nbPeriodesCC = 0
            Case Else
                nbPeriodes = 1
                For Each noeuds As XmlNode In ndlist
                    Try
                        codeAld = noeuds.SelectSingleNode("codeALD").InnerText
                    Catch ex As Exception
                        codeAld = ""
                    End Try
                    Try
                        DebutDroits = noeuds.SelectSingleNode("dateDebut").InnerText
                    Catch ex As Exception
                        DebutDroits = ""
                    End Try
                    Try
                        codeSituation = noeuds.SelectSingleNode("codeSituation").InnerText
                    Catch ex As Exception
                        codeSituation = ""
                    End Try
                    Try
                        FinDroits = noeuds.SelectSingleNode("dateFin").InnerText
                    Catch ex As Exception
                        FinDroits = ""
                    End Try

                    Select Case nbPeriodes
                        Case 1
                            codeALD1 = codeAld
                            debutCouvertureALD1 = DebutDroits
                            codeSituationALD1 = codeSituation
                            finCouvertureALD1 = FinDroits
                        Case 2
                            codeALD2 = codeAld
                            debutCouvertureALD2 = DebutDroits
                            codeSituationALD2 = codeSituation
                            finCouvertureALD2 = FinDroits
                        Case 3
                            codeALD3 = codeAld
                            debutCouvertureALD3 = DebutDroits
                            codeSituationALD3 = codeSituation
                            finCouvertureALD3 = FinDroits
                        Case 4
                            codeALD4 = codeAld
                            debutCouvertureALD4 = DebutDroits
                            codeSituationALD4 = codeSituation
                            finCouvertureALD4 = FinDroits
                        Case 5
                            codeALD5 = codeAld
                            debutCouvertureALD5 = DebutDroits
                            codeSituationALD5 = codeSituation
                            finCouvertureALD5 = FinDroits
                        Case 6
                            codeALD6 = codeAld
                            debutCouvertureALD6 = DebutDroits
                            codeSituationALD6 = codeSituation
                            finCouvertureALD6 = FinDroits
                        Case 7
                            codeALD7 = codeAld
                            debutCouvertureALD7 = DebutDroits
                            codeSituationALD7 = codeSituation
                            finCouvertureALD7 = FinDroits
                        Case 8
                            codeALD8 = codeAld
                            debutCouvertureALD8 = DebutDroits
                            codeSituationALD8 = codeSituation
                            finCouvertureALD8 = FinDroits
                        Case 9
                            codeALD9 = codeAld
                            debutCouvertureALD9 = DebutDroits
                            codeSituationALD9 = codeSituation
                            finCouvertureALD9 = FinDroits
                    End Select
                    nbPeriodes = nbPeriodes + 1
                Next
                ' Like the other counts, this can exceed 9 while only slots 1 to 9 hold data.
                nbPeriodesCC = nbPeriodes - 1
        End Select

        initSQL = ""
        Rupfladmin = ""
        cleNumSecu = ""
        cleNumSecuCarte = ""
        ' This check runs before the connection is opened, so this early False needs no Close. A
        ' two-character numSecu passes and leaves an empty body with a two-character key.
        If Len(_NumSecu) < 2 Then
            Accueil.ZtCode.Text = "103"
            Accueil.ZtLibelle.Text = "Create_Update_InfosCV"
            Accueil.ZtDescription.Text = "numSecu absent"
            Return False
        End If
        ' The last two characters become the key and the rest the body. For example, a
        ' 15-character value splits into a 13-character body in NIR_ASS and a 2-character key in
        ' CLE_ASS.
        cleNumSecu = _NumSecu.Substring(_NumSecu.Length - 2, 2)
        _NumSecu = _NumSecu.Substring(0, _NumSecu.Length - 2)
        ' This check is stricter than the one for _NumSecu: a value of exactly two characters is
        ' cleared entirely rather than split into an empty body. An empty or one-character value
        ' is cleared as well.
        If Len(numSecuCertif) > 2 Then
            cleNumSecuCarte = numSecuCertif.Substring(numSecuCertif.Length - 2, 2)
            numSecuCertif = numSecuCertif.Substring(0, numSecuCertif.Length - 2)
        Else
            cleNumSecuCarte = ""
            numSecuCertif = ""
        End If

        ' The update targets the row whose Info_ETC_ID_FK equals Val(Accueil.Zt_Option1.Text).
        ' Each text value goes through Tools.Protected_Quote before being placed between single
        ' quotes. The Rupfladmin columns are always written as empty strings, since Rupfladmin is
        ' never changed from "".
        If AssureExiste = True Then
            initSQL = "UPDATE T_InfosCarteVitale SET " &
            "T_InfosCarteVitale.Info_ETC_ID_FK = " & Val(Accueil.Zt_Option1.Text) & "" &
            ", T_InfosCarteVitale.Info_CV_TYP_CART = '" & Tools.Protected_Quote(_TypeCarte) & "'" &
            ", T_InfosCarteVitale.Info_CV_VIT_NSER = '" & Tools.Protected_Quote(_NumSerieCarte) & "'" &
            ", T_InfosCarteVitale.Info_CV_FDV_CRT = '" & Tools.Protected_Quote(_DateValidite) & "'" &
            ", T_InfosCarteVitale.Info_CV_RUF1_ADM = '" & Tools.Protected_Quote(_empreinteCV) & "'" &
            ", T_InfosCarteVitale.Info_CV_RUF2_ADM = '" & Tools.Protected_Quote(complement)
            ' Each chunk of the statement ends on an unclosed value and the next one begins with
            ' "'" to close it. When adding or moving a column, keep that pairing, or the quoting
            ' of every following value shifts.
            initSQL = initSQL & "'" &
            ", T_InfosCarteVitale.Info_CV_RUF_ADM = '" & Rupfladmin & "'" &
            ", T_InfosCarteVitale.Info_CV_TYP_IDEN = '" & Tools.Protected_Quote(_TypeCarteSrv) & "'" &
            ", T_InfosCarteVitale.Info_CV_NIR_ASS = '" & Tools.Protected_Quote(_NumSecu) & "'" &
            ", T_InfosCarteVitale.Info_CV_CLE_ASS = '" & Tools.Protected_Quote(cleNumSecu) & "'" &
            ", T_InfosCarteVitale.Info_CV_RGG_COD = '" & Tools.Protected_Quote(_codeInR) & "'" &
            ", T_InfosCarteVitale.Info_CV_RTT_CAI = '" & Tools.Protected_Quote(CaisseGestionnaire) & "'" &
            ", T_InfosCarteVitale.Info_CV_RTT_UGE = '" & Tools.Protected_Quote(centreGestionnaire)
            initSQL = initSQL & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_GES = '" & Tools.Protected_Quote(_codeGestion) & "'" &
            ", T_InfosCarteVitale.Info_CV_RUF_FAM = '" & Rupfladmin & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_SEF = '" & Rupfladmin & "'" &
            ", T_InfosCarteVitale.Info_CV_DEB_SEF = '" & Rupfladmin & "'" &
            ", T_InfosCarteVitale.Info_CV_FIN_SEF = '" & Rupfladmin & "'" &
            ", T_InfosCarteVitale.Info_CV_ORG_GE = '" & Tools.Protected_Quote(orgaGestRisqueAT) & "'" &
            ", T_InfosCarteVitale.Info_CV_GST_CD = '" & Rupfladmin & "'" &
            ", T_InfosCarteVitale.Info_CV_IDT_AT = '" & Rupfladmin
            initSQL = initSQL & "'" &
            ", T_InfosCarteVitale.Info_CV_ORG_GE1 = '" & Tools.Protected_Quote(orgaGestAT1) & "'" &
            ", T_InfosCarteVitale.Info_CV_GST_CD1 = '" & Rupfladmin & "'" &
            ", T_InfosCarteVitale.Info_CV_IDT_AT1 = '" & Tools.Protected_Quote(idAT1) & "'" &
            ", T_InfosCarteVitale.Info_CV_ORG_GE2 = '" & Tools.Protected_Quote(orgaGestAT2) & "'" &
            ", T_InfosCarteVitale.Info_CV_GST_CD2 = '" & Rupfladmin & "'" &
            ", T_InfosCarteVitale.Info_CV_IDT_AT2 = '" & Tools.Protected_Quote(idAT2) & "'" &
            ", T_InfosCarteVitale.Info_CV_NB_BENEF = '" & Rupfladmin
            initSQL = initSQL & "'" &
            ", T_InfosCarteVitale.Info_CV_NOM_USG = '" & Tools.Protected_Quote(nomUsage) & "'" &
            ", T_InfosCarteVitale.Info_CV_NOM_PAT = '" & Tools.Protected_Quote(nomPatronymique) & "'" &
            ", T_InfosCarteVitale.Info_CV_PRM_USG = '" & Tools.Protected_Quote(Prenom) & "'" &
            ", T_InfosCarteVitale.Info_CV_ADR_LN1 = '" & Tools.Protected_Quote(Adresse1) & "'" &
            ", T_InfosCarteVitale.Info_CV_ADR_LN2 = '" & Tools.Protected_Quote(Adresse2) & "'" &
            ", T_InfosCarteVitale.Info_CV_ADR_LN3 = '" & Tools.Protected_Quote(Adresse3) & "'" &
            ", T_InfosCarteVitale.Info_CV_ADR_LN4 = '" & Tools.Protected_Quote(Adresse4) & "'" &
            ", T_InfosCarteVitale.Info_CV_ADR_LN5 = '" & Tools.Protected_Quote(Adresse5)
            initSQL = initSQL & "'" &
            ", T_InfosCarteVitale.Info_CV_NIR_CER = '" & Tools.Protected_Quote(numSecuCertif) & "'" &
            ", T_InfosCarteVitale.Info_CV_CLE_CER = '" & Tools.Protected_Quote(cleNumSecuCarte) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAT_CER = '" & Tools.Protected_Quote(DateCertifNumSecu) & "'" &
            ", T_InfosCarteVitale.Info_CV_NAI_BEN = '" & Tools.Protected_Quote(_codeCleFinale) & "'" &
            ", T_InfosCarteVitale.Info_CV_BEN_RNG = '" & Tools.Protected_Quote(RangNaissance) & "'" &
            ", T_InfosCarteVitale.Info_CV_BEN_QLT = '" & Tools.Protected_Quote(QualiteBeneficiaire) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_SEB = '" & Tools.Protected_Quote(CodeServiceAMOBenef) & "'" &
            ", T_InfosCarteVitale.Info_CV_DEB_SEB = '" & Tools.Protected_Quote(DateDebutSrvAMOBenef)
            initSQL = initSQL & "'" &
            ", T_InfosCarteVitale.Info_CV_FIN_SEB = '" & Tools.Protected_Quote(DateFinSrvAMOBenef) & "'" &
            ", T_InfosCarteVitale.Info_CV_RUF_BEN = '" & Tools.Protected_Quote(CodeServiceAMOBenef) & "'" &
            ", T_InfosCarteVitale.Info_CV_MUT_NUM = '" & Tools.Protected_Quote(mutnum) & "'" &
            ", T_InfosCarteVitale.Info_CV_CONT_MUT = '" & Tools.Protected_Quote(garanties) & "'" &
            ", T_InfosCarteVitale.Info_CV_TRT_MUT = '" & Tools.Protected_Quote(indicTraitMutuelle) & "'" &
            ", T_InfosCarteVitale.Info_CV_TYP_MUT = '" & Tools.Protected_Quote(TypeMut) & "'" &
            ", T_InfosCarteVitale.Info_CV_SER_MUT = '" & Tools.Protected_Quote(ServiceSrv)
            initSQL = initSQL & "'" &
            ", T_InfosCarteVitale.Info_CV_IND_STS = '" & Tools.Protected_Quote(AiguillageSTS) & "'" &
            ", T_InfosCarteVitale.Info_CV_CPL_NU2 = '" & Tools.Protected_Quote(numAMC) & "'" &
            ", T_InfosCarteVitale.Info_CV_CPL_EDI = '" & Tools.Protected_Quote(numEDISrv) & "'" &
            ", T_InfosCarteVitale.Info_CV_ADH_NUM = '" & Tools.Protected_Quote(numAdherentSrv) & "'" &
            ", T_InfosCarteVitale.Info_CV_TRT_AMC = '" & Tools.Protected_Quote(indicTraitAMCSrv) & "'" &
            ", T_InfosCarteVitale.Info_CV_CPL_DEB = '" & Tools.Protected_Quote(dateDebutAMC) & "'" &
            ", T_InfosCarteVitale.Info_CV_CPL_FIN = '" & Tools.Protected_Quote(dateFnAMC) & "'" &
            ", T_InfosCarteVitale.Info_CV_ROU_FLX = '" & Tools.Protected_Quote(routageAMC)
            initSQL = initSQL & "'" &
            ", T_InfosCarteVitale.Info_CV_ID_HOT = '" & Tools.Protected_Quote(idHoteAMC) & "'" &
            ", T_InfosCarteVitale.Info_CV_NOM_DOM = '" & Tools.Protected_Quote(domaineAMC) & "'" &
            ", T_InfosCarteVitale.Info_CV_IND_STS_AMC = '" & Tools.Protected_Quote(AiguillageSTSSrv) & "'" &
            ", T_InfosCarteVitale.Info_CV_TYP_SER = '" & Tools.Protected_Quote(TypeMutuelleSrv) & "'" &
            ", T_InfosCarteVitale.Info_CV_SER_CRT = '" & Tools.Protected_Quote(ServiceMutuelleSrv) & "'" &
            ", T_InfosCarteVitale.Info_CV_RUF_COMP = '" & Rupfladmin & "' "

            ' If no row has this key, the UPDATE simply affects zero rows without raising an
            ' error. The period update that follows then has no row to change either.
            initSQL = initSQL & "WHERE (((T_InfosCarteVitale.Info_ETC_ID_FK)=" & Val(Accueil.Zt_Option1.Text) & "));"
        Else
            ' Uses INSERT INTO ... SELECT with constant expressions and no FROM clause to add a
            ' single row. The column list and the SELECT expressions are matched by position, not
            ' by their AS aliases, so both lists must be changed together and in the same order.
            initSQL = "INSERT INTO T_InfosCarteVitale ( " &
"Info_CV_TYP_CART, " &
"Info_ETC_ID_FK, " &
"Info_CV_VIT_NSER, " &
"Info_CV_FDV_CRT, " &
"Info_CV_RUF1_ADM, " &
"Info_CV_RUF2_ADM, " &
"Info_CV_RUF_ADM, " &
"Info_CV_TYP_IDEN, " &
"Info_CV_NIR_ASS, " &
"Info_CV_CLE_ASS, " &
"Info_CV_RGG_COD, " &
"Info_CV_RTT_CAI, " &
"Info_CV_RTT_UGE, " &
"Info_CV_COD_GES, " &
"Info_CV_RUF_FAM, " &
"Info_CV_COD_SEF, " &
"Info_CV_DEB_SEF, " &
"Info_CV_FIN_SEF, " &
"Info_CV_ORG_GE, " &
"Info_CV_GST_CD, " &
"Info_CV_IDT_AT, " &
"Info_CV_ORG_GE1, " &
"Info_CV_GST_CD1, " &
"Info_CV_IDT_AT1, " &
"Info_CV_ORG_GE2, " &
"Info_CV_GST_CD2, " &
"Info_CV_IDT_AT2, " &
"Info_CV_NB_BENEF, " &
"Info_CV_NOM_USG, " &
"Info_CV_NOM_PAT, " &
"Info_CV_PRM_USG, " &
"Info_CV_ADR_LN1, " &
"Info_CV_ADR_LN2, " &
"Info_CV_ADR_LN3, " &
"Info_CV_ADR_LN4, " &
"Info_CV_ADR_LN5, " &
"Info_CV_NIR_CER, " &
"Info_CV_CLE_CER, " &
"Info_CV_DAT_CER, " &
"Info_CV_NAI_BEN, " &
"Info_CV_BEN_RNG, " &
"Info_CV_BEN_QLT, " &
"Info_CV_COD_SEB, " &
"Info_CV_DEB_SEB, " &
"Info_CV_FIN_SEB, " &
"Info_CV_RUF_BEN, " &
"Info_CV_MUT_NUM, " &
"Info_CV_CONT_MUT, " &
"Info_CV_TRT_MUT, " &
"Info_CV_TYP_MUT, " &
"Info_CV_SER_MUT, " &
"Info_CV_IND_STS, " &
"Info_CV_CPL_NU2, " &
"Info_CV_CPL_EDI, " &
"Info_CV_ADH_NUM, " &
"Info_CV_TRT_AMC, "

            initSQL = initSQL & "Info_CV_CPL_DEB, " &
"Info_CV_CPL_FIN, " &
"Info_CV_ROU_FLX," &
"Info_CV_ID_HOT, " &
"Info_CV_NOM_DOM, " &
"Info_CV_IND_STS_AMC, " &
"Info_CV_TYP_SER, " &
"Info_CV_SER_CRT, " &
"Info_CV_RUF_COMP )"

            ' Info_CV_TYP_CART comes first and Info_ETC_ID_FK second in the column list, so the
            ' key value must stay the second expression here. The key is inserted unquoted as a
            ' number.
            initSQL = initSQL & "SELECT '" & Tools.Protected_Quote(_TypeCarte) & "' AS TYP_CART, " & Val(Accueil.Zt_Option1.Text) & " AS Info_ETC_ID_FK, '" & Tools.Protected_Quote(_NumSerieCarte) & "' AS VIT_NSER, '" & Tools.Protected_Quote(_DateValidite) & "' AS FDV_CRT, '" & Tools.Protected_Quote(_empreinteCV) & "' AS RUF1_ADM, '" & Tools.Protected_Quote(complement) & "' AS RUF2_ADM, '" & Rupfladmin & "' AS RUF_ADM, '" & Tools.Protected_Quote(_TypeCarteSrv) & "' AS TYP_IDEN, '" & Tools.Protected_Quote(_NumSecu) & "' AS NIR_ASS, '" & Tools.Protected_Quote(cleNumSecu) & "' AS CLE_ASS, '" & Tools.Protected_Quote(_codeInR) & "' AS RGG_COD, '"
            initSQL = initSQL & Tools.Protected_Quote(CaisseGestionnaire) & "' AS RTT_CAI, '" &
Tools.Protected_Quote(centreGestionnaire) & "' AS RTT_UGE, '" &
Tools.Protected_Quote(_codeGestion) & "' AS COD_GES, '" &
Rupfladmin & "' AS RUF_FAM, '" &
Rupfladmin & "' AS COD_SEF, '" &
Rupfladmin & "' AS DEB_SEF, '" &
Rupfladmin & "' AS FIN_SEF, '" &
Tools.Protected_Quote(orgaGestRisqueAT) & "' AS ORG_GE, '" &
Rupfladmin & "' AS GST_CD, '" &
Rupfladmin & "' AS IDT_AT, '" &
Tools.Protected_Quote(orgaGestAT1) & "' AS ORG_GE1, '" &
Rupfladmin & "' AS GST_CD1, '" &
Tools.Protected_Quote(idAT1) & "' AS IDT_AT1, '" &
Tools.Protected_Quote(orgaGestAT2) & "' AS ORG_GE2, '"
            initSQL = initSQL & Rupfladmin & "' AS GST_CD2, '" &
Tools.Protected_Quote(idAT2) & "' AS IDT_AT2, '" &
Rupfladmin & "' AS NB_BENEF, '" &
Tools.Protected_Quote(nomUsage) & "' AS NOM_USG, '" &
Tools.Protected_Quote(nomPatronymique) & "' AS NOM_PAT, '" &
Tools.Protected_Quote(Prenom) & "' AS PRM_USG, '" &
Tools.Protected_Quote(Adresse1) & "' AS ADR_LN1, '" &
Tools.Protected_Quote(Adresse2) & "' AS ADR_LN2, '" &
Tools.Protected_Quote(Adresse3) & "' AS ADR_LN3, '" &
Tools.Protected_Quote(Adresse4) & "' AS ADR_LN4, '" &
Tools.Protected_Quote(Adresse5) & "' AS ADR_LN5, '"
            initSQL = initSQL & Tools.Protected_Quote(numSecuCertif) & "' AS NIR_CER, '" &
Tools.Protected_Quote(cleNumSecuCarte) & "' AS CLE_CER, '" &
Tools.Protected_Quote(DateCertifNumSecu) & "' AS DAT_CER, '" &
Tools.Protected_Quote(_codeCleFinale) & "' AS NAI_BEN, '" &
Tools.Protected_Quote(RangNaissance) & "' AS BEN_RNG, '" &
Tools.Protected_Quote(QualiteBeneficiaire) & "' AS BEN_QLT, '" &
Tools.Protected_Quote(CodeServiceAMOBenef) & "' AS COD_SEB, '" &
Tools.Protected_Quote(DateDebutSrvAMOBenef) & "' AS DEB_SEB, '" &
Tools.Protected_Quote(DateFinSrvAMOBenef) & "' AS FIN_SEB, '" &
Tools.Protected_Quote(CodeServiceAMOBenef) & "' AS RUF_BEN, '" &
Tools.Protected_Quote(mutnum) & "' AS MUT_NUM, '" &
Tools.Protected_Quote(garanties) & "' AS CONT_MUT, '" &
Tools.Protected_Quote(indicTraitMutuelle) & "' AS TRT_MUT, '" &
Tools.Protected_Quote(TypeMut) & "' AS TYP_MUT, '" &
Tools.Protected_Quote(ServiceSrv) & "' AS SER_MUT, '" &
Tools.Protected_Quote(AiguillageSTS) & "' AS IND_STS, '" &
Tools.Protected_Quote(numAMC) & "' AS CPL_NU2, '"
            initSQL = initSQL & Tools.Protected_Quote(numEDISrv) & "' AS CPL_EDI, '" &
Tools.Protected_Quote(numAdherentSrv) & "' AS ADH_NUM, '" &
Tools.Protected_Quote(indicTraitAMCSrv) & "' AS TRT_AMC, '" &
Tools.Protected_Quote(dateDebutAMC) & "' AS CPL_DEB, '" &
Tools.Protected_Quote(dateFnAMC) & "' AS CPL_FIN, '" &
Tools.Protected_Quote(routageAMC) & "' AS ROU_FLX, '" &
Tools.Protected_Quote(idHoteAMC) & "' AS ID_HOT, '" &
Tools.Protected_Quote(domaineAMC) & "' AS NOM_DOM, '" &
Tools.Protected_Quote(AiguillageSTSSrv) & "' AS IND_STS_AMC, '" &
Tools.Protected_Quote(TypeMutuelleSrv) & "' AS TYP_SER, '" &
Tools.Protected_Quote(ServiceMutuelleSrv) & "' AS SER_CRT, '" &
Rupfladmin & "' AS RUF_COMP "
        End If


        ' The database file path is read from Accueil.ZtSvDb.Text on every call, and the shared
        ' module-level Connection is reconfigured here. The single command object created next is
        ' reused for all three statements by swapping its CommandText.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        cmd = Connection.CreateCommand
        cmd.CommandText = initSQL

        Try
            ' The connection opened here stays open for the period update and the attestation
            ' statement. Each return from this point on closes it first.
            Connection.Open()
            ' Write statements are run through ExecuteReader, and the reader is closed at once so
            ' the same connection can run the next command.
            rsc = cmd.ExecuteReader
            rsc.Close()

        Catch ex As Exception
            ' Every failure path reports the same way: code "103" and the function name on the
            ' Accueil form, a modal message box, and the exception text in ZtDescription. The
            ' connection is then closed and False is returned.
            Accueil.ZtCode.Text = "103"
            Accueil.ZtLibelle.Text = "Create_Update_InfosCV"
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Create_Update_InfosCV")
            Accueil.ZtDescription.Text = ex.Message
            Connection.Close()
            Return False
        End Try

        ' Runs in both the insert and the update cases, after the first statement, so the row
        ' already exists. It writes the three counts unquoted as numbers and all nine slots of
        ' AMO, coverage and mutual periods, quoted, with empty strings for unused slots.
        initSQL = "UPDATE T_InfosCarteVitale SET " &
            "T_InfosCarteVitale.Info_CV_NB_DRT_AMO = " & CStr(nbPeriodesAMO) &
            ", T_InfosCarteVitale.Info_CV_DAMO_DEB_1 = '" & Tools.Protected_Quote(DebutDroitsAMO1) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_1 = '" & Tools.Protected_Quote(FinDroitsAMO1) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_DEB_2 = '" & Tools.Protected_Quote(DebutDroitsAMO2) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_2 = '" & Tools.Protected_Quote(FinDroitsAMO2) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_DEB_3 = '" & Tools.Protected_Quote(DebutDroitsAMO3) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_3 = '" & Tools.Protected_Quote(FinDroitsAMO3) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_DAMO_DEB_4 = '" & Tools.Protected_Quote(DebutDroitsAMO4) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_4 = '" & Tools.Protected_Quote(FinDroitsAMO4) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_DEB_5 = '" & Tools.Protected_Quote(DebutDroitsAMO5) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_5 = '" & Tools.Protected_Quote(FinDroitsAMO5) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_DEB_6 = '" & Tools.Protected_Quote(DebutDroitsAMO6) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_6 = '" & Tools.Protected_Quote(FinDroitsAMO6) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_DAMO_DEB_7 = '" & Tools.Protected_Quote(DebutDroitsAMO7) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_7 = '" & Tools.Protected_Quote(FinDroitsAMO7) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_DEB_8 = '" & Tools.Protected_Quote(DebutDroitsAMO8) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_8 = '" & Tools.Protected_Quote(FinDroitsAMO8) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_DEB_9 = '" & Tools.Protected_Quote(DebutDroitsAMO9) & "'" &
            ", T_InfosCarteVitale.Info_CV_DAMO_FIN_9 = '" & Tools.Protected_Quote(FinDroitsAMO9) & "'" &
            ", T_InfosCarteVitale.Info_CV_NB_DRT_CC = " & CStr(nbPeriodesCC) &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_1 = '" & Tools.Protected_Quote(debutCouvertureALD1) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_FIN_1 = '" & Tools.Protected_Quote(finCouvertureALD1) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_COD_ALD_1 = '" & Tools.Protected_Quote(codeALD1) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_SITU_1 = '" & Tools.Protected_Quote(codeSituationALD1) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_2 = '" & Tools.Protected_Quote(debutCouvertureALD2) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_FIN_2 = '" & Tools.Protected_Quote(finCouvertureALD2) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_COD_ALD_2 = '" & Tools.Protected_Quote(codeALD2) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_SITU_2 = '" & Tools.Protected_Quote(codeSituationALD2) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_3 = '" & Tools.Protected_Quote(debutCouvertureALD3) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_FIN_3 = '" & Tools.Protected_Quote(finCouvertureALD3) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_ALD_3 = '" & Tools.Protected_Quote(codeALD3) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_COD_SITU_3 = '" & Tools.Protected_Quote(codeSituationALD3) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_4 = '" & Tools.Protected_Quote(debutCouvertureALD4) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_FIN_4 = '" & Tools.Protected_Quote(finCouvertureALD4) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_ALD_4 = '" & Tools.Protected_Quote(codeALD4) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_SITU_4 = '" & Tools.Protected_Quote(codeSituationALD4) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_5 = '" & Tools.Protected_Quote(debutCouvertureALD5) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_CC_FIN_5 = '" & Tools.Protected_Quote(finCouvertureALD5) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_ALD_5 = '" & Tools.Protected_Quote(codeALD5) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_SITU_5 = '" & Tools.Protected_Quote(codeSituationALD5) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_6 = '" & Tools.Protected_Quote(debutCouvertureALD6) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_FIN_6 = '" & Tools.Protected_Quote(finCouvertureALD6) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_ALD_6 = '" & Tools.Protected_Quote(codeALD6) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_SITU_6 = '" & Tools.Protected_Quote(codeSituationALD6) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_7 = '" & Tools.Protected_Quote(debutCouvertureALD7) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_CC_FIN_7 = '" & Tools.Protected_Quote(finCouvertureALD7) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_ALD_7 = '" & Tools.Protected_Quote(codeALD7) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_SITU_7 = '" & Tools.Protected_Quote(codeSituationALD7) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_8 = '" & Tools.Protected_Quote(debutCouvertureALD8) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_FIN_8 = '" & Tools.Protected_Quote(finCouvertureALD8) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_ALD_8 = '" & Tools.Protected_Quote(codeALD8) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_COD_SITU_8 = '" & Tools.Protected_Quote(codeSituationALD8) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_DEB_9 = '" & Tools.Protected_Quote(debutCouvertureALD9) & "'" &
            ", T_InfosCarteVitale.Info_CV_CC_FIN_9 = '" & Tools.Protected_Quote(finCouvertureALD9) & "'" &
            ", T_InfosCarteVitale.Info_CV_COD_ALD_9 = '" & Tools.Protected_Quote(codeALD9) & "', "
        ' The mutual slots are stored here as read from the XML. The default start and end dates
        ' filled in further down affect only the attestation dates, not these columns.
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_COD_SITU_9 = '" & Tools.Protected_Quote(codeSituationALD9) & "'" &
            ", T_InfosCarteVitale.Info_CV_NB_DRT_MUT = " & CStr(nbPeriodesMut) &
            ", T_InfosCarteVitale.Info_CV_DMUT_DEB_1 = '" & Tools.Protected_Quote(DebutDroitsMut1) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_FIN_1 = '" & Tools.Protected_Quote(FinDroitsMut1) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_DMUT_DEB_2 = '" & Tools.Protected_Quote(DebutDroitsMut2) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_FIN_2 = '" & Tools.Protected_Quote(FinDroitsMut2) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_DEB_3 = '" & Tools.Protected_Quote(DebutDroitsMut3) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_FIN_3 = '" & Tools.Protected_Quote(FinDroitsMut3) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_DMUT_DEB_4 = '" & Tools.Protected_Quote(DebutDroitsMut4) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_FIN_4 = '" & Tools.Protected_Quote(FinDroitsMut4) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_DEB_5 = '" & Tools.Protected_Quote(DebutDroitsMut5) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_FIN_5 = '" & Tools.Protected_Quote(FinDroitsMut5) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_DEB_6 = '" & Tools.Protected_Quote(DebutDroitsMut6) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_DMUT_FIN_6 = '" & Tools.Protected_Quote(FinDroitsMut6) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_DEB_7 = '" & Tools.Protected_Quote(DebutDroitsMut7) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_FIN_7 = '" & Tools.Protected_Quote(FinDroitsMut7) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_DEB_8 = '" & Tools.Protected_Quote(DebutDroitsMut8) & "', "
        initSQL = initSQL & "T_InfosCarteVitale.Info_CV_DMUT_FIN_8 = '" & Tools.Protected_Quote(FinDroitsMut8) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_DEB_9 = '" & Tools.Protected_Quote(DebutDroitsMut9) & "'" &
            ", T_InfosCarteVitale.Info_CV_DMUT_FIN_9 = '" & Tools.Protected_Quote(FinDroitsMut9) & "' "

        ' Uses the same key as the first statement, so it updates the row that the INSERT or
        ' UPDATE just wrote.
        initSQL = initSQL & "WHERE (((T_InfosCarteVitale.Info_ETC_ID_FK)=" & Val(Accueil.Zt_Option1.Text) & "));"

        cmd.CommandText = initSQL

        Try
            ' No transaction wraps the statements. If this update fails, the first statement's
            ' changes remain in the table while the function returns False.
            rsc = cmd.ExecuteReader
            rsc.Close()
        Catch ex As Exception
            Accueil.ZtCode.Text = "103"
            Accueil.ZtLibelle.Text = "Create_Update_InfosCV"
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Create_Update_InfosCV")
            Accueil.ZtDescription.Text = ex.Message
            Connection.Close()
            Return False
        End Try

        ' mise à jour du flag MT sans recup des infos RUF

        Select Case Val(mutnum)
            ' Sets a report code when mutnum already holds one of these numbers from the XML. A
            ' code set by the defaults earlier is kept, so code 3 with no mutual gives mutnum
            ' "88888888" but keeps ReportMut "4" rather than "2".
            Case 99999997
                If ReportMut = "" Then ReportMut = "1"
            Case 88888888
                If ReportMut = "" Then ReportMut = "2"
            Case 55555551
                If ReportMut = "" Then ReportMut = "3"
        End Select
        If ReportMut > "" Then
            ' Opening with append False replaces any earlier content, so the file always holds
            ' just the latest code on one line.
            Dim fd As New IO.StreamWriter(Application.StartupPath & "\infosMut.TXT", False)
            fd.WriteLine(ReportMut)
            fd.Close()
        End If
        ' The address file is written only when a third address line exists, with the ADR2, ADR3
        ' and ADR5 lines. When Adresse3 is empty, a file left by an earlier call is not touched.
        If Adresse3 > "" Then
            Dim fd As New IO.StreamWriter(Application.StartupPath & "\infosAdr.TXT", False)
            fd.WriteLine("ADR2=" & Adresse2)
            fd.WriteLine("ADR3=" & Adresse3)
            fd.WriteLine("ADR5=" & Adresse5)
            fd.Close()
        End If
        Dim ACSContrat As String = ""

        ' Only service codes 12, 13 and 14 set the contract letter. The message box is modal, so
        ' the function waits for the user before continuing.
        Select Case Val(CodeServiceAMOBenef)
            Case 12
                ACSContrat = "A"
            Case 13
                ACSContrat = "A"
            Case 14
                ACSContrat = "A"
        End Select

        If ACSContrat > "" Then
            MsgBox("L'assuré bénéficie d'un contrat TPI ACS contrat : " & ACSContrat & vbCrLf & "Vous devez appliquer le TP intégral sur la part RO+RC", MsgBoxStyle.Information, "Contrat ACS")
        End If


        ' When the attestation row already exists and its dateUpdate is less than 30 days before
        ' now, the attestation is left as is. For example, 10 days gives DateDiff 10 and returns
        ' here, while exactly 30 days continues. CDate raises an exception this function does not
        ' catch if dateUpdate cannot be converted.
        Select Case AssureExisteAMC
            Case True
                If DateDiff(DateInterval.Day, CDate(dateUpdate), Now) < 30 Then
                    Connection.Close()
                    Return True
                End If
        End Select


        ' With neither a mutual number nor an AMC number, even after the defaults, there is
        ' nothing to attest, and the function succeeds after closing the connection.
        If Len(mutnum) = 0 And Len(numAMC) = 0 Then
            Connection.Close()
            Return True

        End If

        ' Used only by the INSERT path: 0 when a mutual number exists, -1 (the database's True)
        ' when only an AMC number exists. The UPDATE path always writes 0.
        If Len(mutnum) > 0 Then
            indicGestSep = 0
        Else
            indicGestSep = -1
        End If
        ' The service code gives a first contract type. The two mutnum-based Select blocks after
        ' it run later and override it. For example, code 12 with a mutnum of "99999997" from the
        ' XML ends as "CMU_C" with number 0.
        Select Case Val(CodeServiceAMOBenef)
            Case 12
                typeContratSrv = "ACS_A"
                typeContratNum = 91
            Case 13
                typeContratSrv = "ACS_B"
                typeContratNum = 92
            Case 14
                typeContratSrv = "ACS_C"
                typeContratNum = 93
            Case Else
                typeContratSrv = "AUCUNE"
                typeContratNum = 0
        End Select

        Select Case Val(mutnum)
            Case 99999997
                typeContratSrv = "CMU_C"
                typeContratNum = 0
            Case 88888888
                typeContratSrv = "CMU_C"
                typeContratNum = 0
            Case 75500017
                typeContratSrv = "AME_BASE"
                typeContratNum = 0
            Case Else
        End Select

        Select Case Val(mutnum)
            Case 11111119
                typeContratSrv = "ACS_A"
                typeContratNum = 91
            Case 22222228
                typeContratSrv = "ACS_B"
                typeContratNum = 92
            Case 33333337
                typeContratSrv = "ACS_C"
                typeContratNum = 93
            ' This case changes only the text type. typeContratNum keeps the value from the
            ' service-code block, which is 0 for code 11.
            Case 44444446
                typeContratSrv = "AUCUNE"
            Case Else
        End Select

        ' A positive mutual number with no period nodes gets one period in slot 1 running from
        ' today to the fixed far end date. nbPeriodesMut stays 0, but the slot-scan below still
        ' sees slot 1.
        If nbPeriodesMut = 0 And Val(mutnum) > 0 Then
            DebutDroitsMut1 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            FinDroitsMut1 = "20991231"
        End If
        ' For each slot up to the node count, a missing or non-numeric start becomes today and a
        ' missing end becomes the far end date. Val("") is 0, so empty strings are caught here.
        If nbPeriodesMut >= 1 Then
            If Val(DebutDroitsMut1) = 0 Then
                DebutDroitsMut1 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut1) = 0 Then
                FinDroitsMut1 = "20991231"
            End If
        End If

        If nbPeriodesMut >= 2 Then
            If Val(DebutDroitsMut2) = 0 Then
                DebutDroitsMut2 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut2) = 0 Then
                FinDroitsMut2 = "20991231"
            End If
        End If

        If nbPeriodesMut >= 3 Then
            If Val(DebutDroitsMut3) = 0 Then
                DebutDroitsMut3 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut3) = 0 Then
                FinDroitsMut3 = "20991231"
            End If
        End If

        If nbPeriodesMut >= 4 Then
            If Val(DebutDroitsMut4) = 0 Then
                DebutDroitsMut4 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut4) = 0 Then
                FinDroitsMut4 = "20991231"
            End If
        End If

        If nbPeriodesMut >= 5 Then
            If Val(DebutDroitsMut5) = 0 Then
                DebutDroitsMut5 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut5) = 0 Then
                FinDroitsMut5 = "20991231"
            End If
        End If

        If nbPeriodesMut >= 6 Then
            If Val(DebutDroitsMut6) = 0 Then
                DebutDroitsMut6 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut6) = 0 Then
                FinDroitsMut6 = "20991231"
            End If
        End If

        If nbPeriodesMut >= 7 Then
            If Val(DebutDroitsMut7) = 0 Then
                DebutDroitsMut7 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut7) = 0 Then
                FinDroitsMut7 = "20991231"
            End If
        End If

        If nbPeriodesMut >= 8 Then
            If Val(DebutDroitsMut8) = 0 Then
                DebutDroitsMut8 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut8) = 0 Then
                FinDroitsMut8 = "20991231"
            End If
        End If


        If nbPeriodesMut >= 9 Then
            If Val(DebutDroitsMut9) = 0 Then
                DebutDroitsMut9 = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))
            End If

            If Val(FinDroitsMut9) = 0 Then
                FinDroitsMut9 = "20991231"
            End If
        End If

        ' Clears the STS attestation values so that only the branch below decides them.
        indicTraitSTS = ""
        _aiguillageSTSSrv = ""
        _critSecondaire = ""
        codeRoutage = ""
        _idHoteSrv = ""
        _domaineSrv = ""
        _DateDebutSTS = ""
        _DateFinSTS = ""
        DateControle = ""

        ' With a mutual number, the attestation uses the mutual-side indicator and routing. The
        ' period covering today comes from the slots. Each slot is tested in order and a later
        ' match overwrites an earlier one, so the highest-numbered slot containing today wins.
        ' Empty slots never match, because an end of Val("") = 0 is below today.
        If Len(mutnum) > 0 Then
            indicTraitSTS = indicTraitMutuelle
            _aiguillageSTSSrv = AiguillageSTS
            _critSecondaire = ""
            codeRoutage = ""
            _idHoteSrv = ""
            _domaineSrv = ""
            DateControle = CStr(Format(Now.Year, "0000")) & CStr(Format(Now.Month, "00")) & CStr(Format(Now.Day, "00"))

            ' Example: slot 1 ends before today and slot 2 starts before today and ends after it,
            ' so slot 2's dates are chosen. If no slot covers today, both dates stay "" and the
            ' contract type becomes "Aucune" further down.
            If Val(DebutDroitsMut1) <= CDbl(DateControle) And Val(FinDroitsMut1) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut1
                _DateFinSTS = FinDroitsMut1
            End If

            If Val(DebutDroitsMut2) <= CDbl(DateControle) And Val(FinDroitsMut2) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut2
                _DateFinSTS = FinDroitsMut2
            End If

            If Val(DebutDroitsMut3) <= CDbl(DateControle) And Val(FinDroitsMut3) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut3
                _DateFinSTS = FinDroitsMut3
            End If

            If Val(DebutDroitsMut4) <= CDbl(DateControle) And Val(FinDroitsMut4) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut4
                _DateFinSTS = FinDroitsMut4
            End If

            If Val(DebutDroitsMut5) <= CDbl(DateControle) And Val(FinDroitsMut5) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut5
                _DateFinSTS = FinDroitsMut5
            End If

            If Val(DebutDroitsMut6) <= CDbl(DateControle) And Val(FinDroitsMut6) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut6
                _DateFinSTS = FinDroitsMut6
            End If
            If Val(DebutDroitsMut7) <= CDbl(DateControle) And Val(FinDroitsMut7) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut7
                _DateFinSTS = FinDroitsMut7
            End If
            If Val(DebutDroitsMut8) <= CDbl(DateControle) And Val(FinDroitsMut8) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut8
                _DateFinSTS = FinDroitsMut8
            End If
            If Val(DebutDroitsMut9) <= CDbl(DateControle) And Val(FinDroitsMut9) >= Val(DateControle) Then
                _DateDebutSTS = DebutDroitsMut9
                _DateFinSTS = FinDroitsMut9
            End If

        Else
            ' Without a mutual number, the AMC block supplies the indicator, STS routing, routing
            ' code, host, domain and dates unchanged.
            indicTraitSTS = indicTraitAMCSrv
            _aiguillageSTSSrv = AiguillageSTSSrv
            _critSecondaire = ""
            codeRoutage = routageAMC
            _idHoteSrv = idHoteAMC
            _domaineSrv = domaineAMC
            _DateDebutSTS = dateDebutAMC
            _DateFinSTS = dateFnAMC

        End If

        ' A non-empty mutual number is tested against the dates chosen above; today outside them,
        ' or an empty end date (Val gives 0), resets the contract type to "Aucune". An AMC-only
        ' case gets the same test on the AMC dates.
        Select Case mutnum
            Case Is > ""
                If Val(DateEnCours) >= Val(_DateDebutSTS) And Val(DateEnCours) <= Val(_DateFinSTS) Then
                Else
                    typeContratSrv = "Aucune"
                End If

            Case Else
                If numAMC > "" Then
                    If Val(DateEnCours) >= Val(_DateDebutSTS) And Val(DateEnCours) <= Val(_DateFinSTS) Then
                    Else
                        typeContratSrv = "Aucune"
                    End If
                ElseIf Val(CodeServiceAMOBenef) > 0 Then
                    If Val(DateEnCours) >= Val(DateDebutSrvAMOBenef) And Val(DateEnCours) <= Val(DateFinSrvAMOBenef) Then
                    Else
                        typeContratSrv = "Aucune"
                    End If

                    _DateDebutSTS = DateDebutSrvAMOBenef
                    _DateFinSTS = DateFinSrvAMOBenef
                End If
        End Select


        ' With no start and no end date, the type becomes "Aucune" whichever branch ran.
        If _DateDebutSTS = "" And _DateFinSTS = "" Then
            typeContratSrv = "Aucune"
        End If

        ' Numbers 11111119, 22222228, 33333337 and 44444446 are dropped from what the attestation
        ' stores. The other two are rewritten in canonical form, so an XML value like "099999997",
        ' which Val reads as 99999997, is stored as "99999997".
        Select Case Val(mutnum)
            Case 11111119, 22222228, 33333337, 44444446
                mutnum = ""
            Case 99999997
                mutnum = "99999997"
            Case 88888888
                mutnum = "88888888"
        End Select
        Dim indicTraitVal As Long
        ' The indicator is placed unquoted into the SQL. A numeric text such as "02" becomes "2",
        ' and anything non-numeric or empty becomes the keyword Null, so the column receives NULL.
        If Long.TryParse(indicTraitSTS, indicTraitVal) Then
            indicTraitSTS = CStr(indicTraitVal)
        Else
            indicTraitSTS = "Null"
        End If

        ' Rewrites the attestation row for the same key with piece "4", separate management 0, and
        ' today's date from Date() as dateUpdate. typeContrat and indicTrait are inserted as bare
        ' numbers or Null.
        If AssureExisteAMC = True Then
            initSQL = "UPDATE T_AttestationAMC SET T_AttestationAMC.pieceJustifAMC = '4', T_AttestationAMC.topGestionSeparee = 0, T_AttestationAMC.typeAttestationParticuliere = '" &
        Tools.Protected_Quote(typeContratSrv) & "', T_AttestationAMC.numAMC = '" &
        Tools.Protected_Quote(numAMC) & "', T_AttestationAMC.mutnum = '" &
        Tools.Protected_Quote(mutnum) & "',  T_AttestationAMC.numEDI = '" &
        Tools.Protected_Quote(numEDISrv) & "', "
            initSQL = initSQL & "T_AttestationAMC.typeConv = '', T_AttestationAMC.critSecondaire = '" &
        Tools.Protected_Quote(_critSecondaire) & "', T_AttestationAMC.garanties = '" &
        Tools.Protected_Quote(garanties) & "', T_AttestationAMC.numAdherent = '" &
        Tools.Protected_Quote(numAdherentSrv) & "', T_AttestationAMC.idAssure = '', T_AttestationAMC.typeContrat = " &
        typeContratNum & ", T_AttestationAMC.refusAMO = 0, T_AttestationAMC.indicTrait = " &
        indicTraitSTS & ", "
            initSQL = initSQL & "T_AttestationAMC.aiguillageSTS = '" &
        Tools.Protected_Quote(_aiguillageSTSSrv) & "', T_AttestationAMC.codeRoutage = '" &
        Tools.Protected_Quote(codeRoutage) & "', T_AttestationAMC.idHote = '" &
        Tools.Protected_Quote(_idHoteSrv) & "', T_AttestationAMC.domaine = '" &
        Tools.Protected_Quote(_domaineSrv) & "', T_AttestationAMC.dateDebut = '" &
        Tools.Protected_Quote(_DateDebutSTS) & "', T_AttestationAMC.dateFin = '" &
        Tools.Protected_Quote(_DateFinSTS) & "', T_AttestationAMC.idConvention = '', T_AttestationAMC.dateUpdate = Date() "
            initSQL = initSQL & "WHERE (((T_AttestationAMC.ETC_ID_FK)=" & Val(Accueil.Zt_Option1.Text) & "));"


        Else

            ' Same single-row INSERT ... SELECT pattern as T_InfosCarteVitale: columns and
            ' expressions pair by position, so the column list and SELECT list must be changed
            ' together.
            initSQL = "INSERT INTO T_AttestationAMC ( ETC_ID_FK, pieceJustifAMC, topGestionSeparee, typeAttestationParticuliere, numAMC, mutnum, numEDI, typeConv, critSecondaire, garanties, numAdherent, idAssure, typeContrat, refusAMO, indicTrait, aiguillageSTS, codeRoutage, idHote, domaine, dateDebut, dateFin, idConvention, dateUpdate )"
            initSQL = initSQL & "SELECT " & Val(Accueil.Zt_Option1.Text) & " AS ETC_ID_FK, '4' AS pieceJustifAMC, " & indicGestSep & " AS topGestionSeparee, "
            initSQL = initSQL & "'" & Tools.Protected_Quote(typeContratSrv) & "' AS typeAttestationParticuliere, '" &
            Tools.Protected_Quote(numAMC) & "' AS numAMC, '" &
            Tools.Protected_Quote(mutnum) & "' AS mutnum, '" &
            Tools.Protected_Quote(numEDISrv) & "' AS numEDI, '' AS typeConv, "
            initSQL = initSQL & "'" & Tools.Protected_Quote(_critSecondaire) & "' AS critSecondaire, '" &
            Tools.Protected_Quote(garanties) & "' AS garanties, '" &
            Tools.Protected_Quote(numAdherentSrv) & "' AS numAdherent, '' AS idAssure, " &
            typeContratNum & " AS typeContrat, 0 AS refusAMO, " & indicTraitSTS & " AS indicTrait, '" &
            Tools.Protected_Quote(_aiguillageSTSSrv) & "' AS aiguillageSTS, '" &
            Tools.Protected_Quote(codeRoutage) & "' AS codeRoutage, '" &
            Tools.Protected_Quote(_idHoteSrv) & "' AS idHote, '" &
            Tools.Protected_Quote(_domaineSrv) & "' AS domaine, '" &
            Tools.Protected_Quote(_DateDebutSTS) & "' AS dateDebut, '" &
            Tools.Protected_Quote(_DateFinSTS) & "' AS dateFin, '' AS idConvention, Date() as DateUpdate;"
        End If

        cmd.CommandText = initSQL
        ' The full statement text is logged through Tools.logs_prilavo before it is executed,
        ' whether or not it then succeeds.
        Tools.logs_prilavo("Create_Update_infosCv - " & initSQL)
        Try
            rsc = cmd.ExecuteReader
            rsc.Close()
            ' On success the connection is closed before True is returned, ending the shared
            ' open/close span that began at the first statement.
            Connection.Close()

            Return True

        Catch ex As Exception
            ' A failure here leaves both T_InfosCarteVitale statements already applied. Only the
            ' attestation write is missing when False is returned.
            Accueil.ZtCode.Text = "103"
            Accueil.ZtLibelle.Text = "Create_Update_InfosCV"
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Create_Update_InfosCV")
            Accueil.ZtDescription.Text = ex.Message
            Connection.Close()
            Return False
        End Try
    End Function

End Module
