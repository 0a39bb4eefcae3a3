' Imports the response of an RSP extraction web service, saved as an XML file next to the
' executable, into the billing tables. The status block is read first and shown on the Accueil
' form, and a negative code stops the import before any database call. Each RSP element is then
' read into shared local variables, its invoice identifier is resolved, and a payment header is
' looked up by a composite key and inserted only when absent. The header identifier links the act,
' MFI, other-payment, rejection and comment rows, which are written only for a newly recorded
' header. The same locals are reused for every RSP, so the order of reads, lookups and inserts
' decides which values each call receives.
Partial Module Sv_Facturation

    ''' <summary>
    ''' The three ByRef parameters are untyped Objects filled from the status block. The function
    ''' returns False when the status code is negative and Nothing at its normal end; as Objects
    ''' these two results differ, but both convert to False as Boolean. Nothing handles an exception
    ''' from xmlDoc.Load, so a missing or malformed file reaches the caller.
    ''' </summary>
    Public Function r_ws_ExtraireRsps(ByRef codeRetour, ByRef libRetour, ByRef idSession)
        ' Invoice identifier handed to the other-payment detail rows; it is set only while MFI
        ' elements are processed.
        Dim int_ID_FACTURE_MFI As Long
        Dim montantVirementMFI As Double
        ' In a VB.NET Dim list, the single As String applies to every name in it, so all of these
        ' are Strings.
        Dim libPrestaRejets, dateComptable, dateExec, dateSaisieFacture, dateFicRSP, dateHeureGeneration, dateLot, dateNaissBenef As String
        Dim int_ID_RSPPAIEMENTS As Long
        Dim idAdherent, libelleRejet, libVirement1, libVirement2, lienArchiv As String
        Dim montantDemandeAMC, montantDemandeAMO As Double
        ' These amounts are Single, which keeps about seven significant digits, while the totals
        ' below are Double; values read with Val are narrowed when stored here.
        Dim montantRemboursementAMC, montantRemboursementAMO, montant_compl As Single
        Dim nomBenef, nomFicRSP, normeRSP, numDestinataireAMC, numDestFic, numDestRegl, numEmetFic, numFacture As String
        Dim numMandat, numOC, numSecu, opReglementAMC, premierRejet, prenomBenef As String
        ' Assigning a Val result to a Byte raises OverflowException for values below 0 or above
        ' 255, so such values reach the surrounding Catch and become 0.
        Dim rangNaiss As Byte
        Dim refLot, risque As String
        Dim topDiffere, topPaiement, topPremRejet, topRSPDRE As Byte
        Dim totalAMC, totalAMO, totalAutrePaiement As Double
        ' Raw text of totalAutrePaiement, kept because a later XPath filter compares the element
        ' text and not the scaled amount.
        Dim totalAutrePaiementRSP As String
        Dim totalMFI, totalPaiement As Double
        Dim montantDejaPaye As Single
        Dim priseEnChargeAMC, priseEnChargeAMO, traitementPartAMC, typeDestFic, typeEmetFic, typeRetour As String

        Dim xmlDoc = New Xml.XmlDocument

        ' Chargement du fichier xml de retour.
        xmlDoc.Load(Application.StartupPath & "\Ws_response_extraireRsps.xml")

        ' Analyse réponse.
        ' Cf. extractRSPsResponseType

        Dim racines = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")


        Dim libCode As String, libLibelle As String, commentaire As String
        Dim dateDebutPeriode As String, dateFinPeriode As String, dateNaissOuvrantDroits As String
        Dim rspPaiementTrouve As Boolean
        Dim int_ID_RSPAUTPAIEMENTS As Long, int_ID_FACTURE As Long
        Dim infoCompl As String
        Dim Montant_AUT_Paiement As Double, montantPaiement As Double
        Dim naturePresta As String, niveauRejet As String
        Dim numExecRejet As String
        Dim numLigne As Byte
        Dim numSecuOuvrantDroits As String, partConcernee As String, periode As String
        Dim rangNaissOuvrantDroits As Byte, rangRejet As Byte
        ' Each call below overwrites this flag, and only a few places read it before the next call
        ' replaces it.
        Dim Search_Succes As Boolean
        Dim dateDette As String
        Dim montantMFIRSP As Double, montantSolde As Double
        Dim natureDette As String, natureOperation As String
        Dim refDette As String

        ' Every field in this method is read the same way. SelectSingleNode returns Nothing for a
        ' missing element, so reading InnerText throws NullReferenceException and the Catch stores
        ' a default. One missing element never stops the other reads.
        For Each racine As Xml.XmlNode In racines
            Try
                codeRetour = racine.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                ' The fallback code "101" is positive, so a response without codeRetour does not
                ' stop the import at the check below.
                codeRetour = "101"
            End Try

            Try
                libRetour = racine.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_extraireTalnevex"
            End Try

            Try
                idSession = racine.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                ' idSession stays Nothing when absent, and Nothing is also what the description
                ' field on Accueil receives.
                idSession = Nothing
            End Try

            ' Code retour.
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession

            ' Val reads only the leading numeric part of the text: "-3" gives -3 and stops with a
            ' critical message, while "0", "101" or text that is not numeric give 0 or more and
            ' processing continues. The early Return happens before any lookup or insert.
            If Val(codeRetour) < 0 Then
                MsgBox(libRetour, MsgBoxStyle.Critical, "r_ws_extraireRsps")
                Return False
            End If
            ' Reassigning racines here does not change the running loop, because For Each took its
            ' enumerator from the collection it started with.
            racines = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")
        Next

        ' dateHeureGeneration stays "" when no extractRSPs element exists. When there are several,
        ' the last one read wins.
        dateHeureGeneration = ""
        racines = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/extractRSPs")
        ' Date et heure de génération de l'extraction
        For Each racine As Xml.XmlNode In racines
            Try
                dateHeureGeneration = racine.SelectSingleNode("dateHeureGeneration").InnerText
            Catch ex As Exception
                dateHeureGeneration = ""
            End Try
        Next

        ' This selects every RSP of every fichierRSP in the response, in document order. The
        ' assignments that follow set starting values before the first RSP is processed.
        racines = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/extractRSPs/fichierRSP/RSP")
        typeEmetFic = "" : numFacture = "" : normeRSP = "" : dateComptable = "" : dateLot = "" : nomFicRSP = "" : typeRetour = ""
        numEmetFic = "" : numDestFic = "" : typeDestFic = "" : dateFicRSP = "" : numMandat = "" : numDestRegl = ""
        refLot = "" : numSecu = "" : dateNaissBenef = "" : nomBenef = "" : prenomBenef = "" : risque = "" : numOC = ""
        lienArchiv = "" : libVirement1 = "" : libVirement2 = "" : opReglementAMC = "" : traitementPartAMC = ""
        totalPaiement = 0 : totalAMO = 0 : totalAMC = 0 : totalMFI = 0 : totalAutrePaiement = 0 : premierRejet = ""
        topPaiement = 0 : topPremRejet = 0 : topDiffere = 0
        montantDemandeAMO = 0 : priseEnChargeAMO = "" : montantRemboursementAMO = 0
        montantDemandeAMC = 0 : priseEnChargeAMC = "" : montantRemboursementAMC = 0
        dateSaisieFacture = "" : int_ID_RSPPAIEMENTS = 0 : dateExec = "" : libPrestaRejets = "" : totalAutrePaiementRSP = ""
        numDestinataireAMC = "" : idAdherent = "" : montantDejaPaye = 0 : libelleRejet = "" : montant_compl = 0

        For Each racine As Xml.XmlNode In racines

            ' Nom du fichier traité
            Try
                ' The "../" path reads from the parent fichierRSP element, so every RSP in one
                ' file gets the same emitter, recipient, file name, file date, norm and mandate
                ' values.
                typeEmetFic = racine.SelectSingleNode("../typeEmetFic").InnerText
            Catch ex As Exception
                typeEmetFic = ""
            End Try

            Try
                numEmetFic = racine.SelectSingleNode("../numEmetFic").InnerText
            Catch ex As Exception
                numEmetFic = ""
            End Try

            Try
                numDestFic = racine.SelectSingleNode("../numDestFic").InnerText
            Catch ex As Exception
                numDestFic = ""
            End Try

            Try
                typeDestFic = racine.SelectSingleNode("../typeDestFic").InnerText
            Catch ex As Exception
                typeDestFic = ""
            End Try

            Try
                nomFicRSP = racine.SelectSingleNode("../nomFic").InnerText
            Catch ex As Exception
                nomFicRSP = ""
            End Try

            Try
                dateFicRSP = racine.SelectSingleNode("../dateFic").InnerText
            Catch ex As Exception
                dateFicRSP = ""
            End Try

            Try
                normeRSP = racine.SelectSingleNode("../norme").InnerText
            Catch ex As Exception
                normeRSP = ""
            End Try

            Try
                numMandat = racine.SelectSingleNode("../numMandat").InnerText
            Catch ex As Exception
                numMandat = ""
            End Try

            Try
                numDestRegl = racine.SelectSingleNode("../numDestRegl").InnerText
            Catch ex As Exception
                numDestRegl = ""
            End Try
            Try
                ' topRSPDRE is a Byte read from the file level. A value outside 0 to 255 falls to
                ' 0 through the Catch.
                topRSPDRE = Val(racine.SelectSingleNode("../topRSPDRE").InnerText)
            Catch ex As Exception
                topRSPDRE = 0
            End Try

            Try
                ' dateComptable, together with nomFicRSP, numFacture and typeRetour, later serves
                ' as the key of the payment header and the XPath filters.
                dateComptable = racine.SelectSingleNode("dateComptable").InnerText
            Catch ex As Exception
                dateComptable = ""
            End Try

            ' Ref Lot et date de remboursement du lot
            Try
                refLot = racine.SelectSingleNode("refLot").InnerText
            Catch ex As Exception
                refLot = ""
            End Try

            Try
                dateLot = racine.SelectSingleNode("dateLot").InnerText
            Catch ex As Exception
                dateLot = ""
            End Try

            ' Numéro de facture
            Try
                numFacture = racine.SelectSingleNode("numFacture").InnerText
            Catch ex As Exception
                numFacture = ""
            End Try

            Try
                dateSaisieFacture = racine.SelectSingleNode("dateFacture").InnerText
            Catch ex As Exception
                dateSaisieFacture = ""
            End Try

            ' Bénéficiaire
            Try
                numSecu = racine.SelectSingleNode("numSecu").InnerText
            Catch ex As Exception
                numSecu = ""
            End Try

            Try
                dateNaissBenef = racine.SelectSingleNode("dateNaissBenef").InnerText
            Catch ex As Exception
                dateNaissBenef = ""
            End Try

            Try
                ' rangNaiss follows the same Byte rule: "01" becomes 1, and an empty element gives
                ' Val("") = 0.
                rangNaiss = Val(racine.SelectSingleNode("rangNaiss").InnerText)
            Catch ex As Exception
                rangNaiss = 0
            End Try

            Try
                nomBenef = racine.SelectSingleNode("nomBenef").InnerText
            Catch ex As Exception
                nomBenef = ""
            End Try

            Try
                prenomBenef = racine.SelectSingleNode("prenomBenef").InnerText
            Catch ex As Exception
                prenomBenef = ""
            End Try

            ' Facturation : type
            ' 01 = RSP "Standard"
            Try
                ' typeRetour decides the sign of totalPaiement below, and it is also part of the
                ' header key and of every later XPath filter.
                typeRetour = racine.SelectSingleNode("typeRetour").InnerText
            Catch ex As Exception
                typeRetour = ""
            End Try

            Try
                risque = racine.SelectSingleNode("risque").InnerText
            Catch ex As Exception
                risque = ""
            End Try

            Try
                numOC = racine.SelectSingleNode("numOC").InnerText
            Catch ex As Exception
                numOC = ""
            End Try

            ' Lien vers une possible archive du bordereau.
            Try
                lienArchiv = racine.SelectSingleNode("lienArchiv").InnerText
            Catch ex As Exception
                lienArchiv = ""
            End Try

            Try
                libVirement1 = racine.SelectSingleNode("libVirement1").InnerText
            Catch ex As Exception
                libVirement1 = ""
            End Try

            Try
                libVirement2 = racine.SelectSingleNode("libVirement2").InnerText
            Catch ex As Exception
                libVirement2 = ""
            End Try

            Try
                opReglementAMC = racine.SelectSingleNode("opReglementAMC").InnerText
            Catch ex As Exception
                opReglementAMC = ""
            End Try

            Try
                traitementPartAMC = racine.SelectSingleNode("traitementPartAMC").InnerText
            Catch ex As Exception
                traitementPartAMC = ""
            End Try

            ' Montants : OD Paiement.
            ' forcer 2 décimales.
            Try
                ' Amounts arrive in hundredths, so "12345" becomes 123.45. An empty element gives
                ' Val("") = 0, the same result as a missing element.
                totalPaiement = Val(racine.SelectSingleNode("totalPaiement").InnerText) / 100
            Catch ex As Exception
                totalPaiement = 0
            End Try

            ' INV : 05 : Inversion
            If typeRetour = "05" Then totalPaiement = -totalPaiement

            ' Only totalPaiement changes sign for typeRetour "05": for example, "12345" gives
            ' -123.45. totalAMO, totalAMC and totalMFI keep the sign they have in the file.
            Try
                totalAMO = Val(racine.SelectSingleNode("totalAMO").InnerText) / 100
            Catch ex As Exception
                totalAMO = 0
            End Try

            Try
                totalAMC = Val(racine.SelectSingleNode("totalAMC").InnerText) / 100
            Catch ex As Exception
                totalAMC = 0
            End Try

            Try
                totalMFI = Val(racine.SelectSingleNode("totalMFI").InnerText) / 100
            Catch ex As Exception
                totalMFI = 0
            End Try

            Try
                ' The scaled value goes to the header key and the insert, while the untouched text
                ' on the next line is what the other-payment XPath must match.
                totalAutrePaiement = Val(racine.SelectSingleNode("totalAutrePaiement").InnerText) / 100
                totalAutrePaiementRSP = racine.SelectSingleNode("totalAutrePaiement").InnerText
            Catch ex As Exception
                totalAutrePaiement = 0
                totalAutrePaiementRSP = ""
            End Try

            Try
                premierRejet = racine.SelectSingleNode("premierRejet").InnerText
            Catch ex As Exception
                premierRejet = ""
            End Try

            Try
                topPaiement = Val(racine.SelectSingleNode("topPaiement").InnerText)
            Catch ex As Exception
                topPaiement = 0
            End Try

            Try
                ' The element is named topRejet in the file, but its value is stored as
                ' topPremRejet.
                topPremRejet = Val(racine.SelectSingleNode("topRejet").InnerText)
            Catch ex As Exception
                topPremRejet = 0
            End Try

            Try
                topDiffere = Val(racine.SelectSingleNode("topDiffere").InnerText)
            Catch ex As Exception
                topDiffere = 0
            End Try

            ' Resetting to 0 for each RSP stops a failed lookup from keeping the previous RSP's
            ' invoice, and the 0 is what triggers the fallback lookup below.
            int_ID_FACTURE = 0

            ' Recherche l'ID_Facture dans TALNEVEX à partir de numéro facture
            Search_Succes = Search_Infos_Facture_ID(numFacture, dateSaisieFacture, int_ID_FACTURE)

            ' The fallback lookup uses numFacture alone, without dateSaisieFacture.
            If int_ID_FACTURE = 0 Then
                ' Recherche l'ID_FACTURE_RAP dans  TALNEVEX_RAP à partir de numéro facture
                Search_Succes = Search_Infos_Facture_RAP_ID(numFacture, int_ID_FACTURE)
            End If

            ' Recherche les informations de Paiement
            rspPaiementTrouve = Search_Infos_rspPaiements(nomFicRSP, dateComptable, numFacture, typeRetour, totalAutrePaiement, int_ID_RSPPAIEMENTS)

            ' This lookup decides whether this RSP is already recorded. When it is found, none of
            ' the act, invoice-return, MFI, other-payment, rejection or comment inserts below run.
            ' The slip amount updates also run only when the RSP is first recorded.
            If Not rspPaiementTrouve Then
                ' Insert les informations de Paiement
                Search_Succes = Insert_Infos_rspPaiements(dateHeureGeneration, typeEmetFic, numEmetFic, typeDestFic, numDestFic, nomFicRSP, dateFicRSP, normeRSP, numMandat, numDestRegl, topRSPDRE, dateComptable, refLot, dateLot, numFacture, dateSaisieFacture, numSecu, dateNaissBenef, rangNaiss, nomBenef, prenomBenef, typeRetour, risque, numOC, lienArchiv, libVirement1, libVirement2, opReglementAMC, traitementPartAMC, totalPaiement, totalAMO, totalAMC, totalMFI, totalAutrePaiement, premierRejet, topPaiement, topPremRejet, topDiffere, int_ID_FACTURE)
                ' The header is searched again after the insert to obtain its identifier, which
                ' every child row below needs. If the insert reports failure, the search is
                ' skipped.
                If Search_Succes Then
                    ' Recherche les informations de Paiement
                    Search_Succes = Search_Infos_rspPaiements(nomFicRSP, dateComptable, numFacture, typeRetour, totalAutrePaiement, int_ID_RSPPAIEMENTS)
                End If
            End If

            ' Acte Norme 580
            If Val(normeRSP) = 580 Then

                ' Part AMO
                Try
                    ' Norm 580 reads a single pair of AMO/AMC amounts from partAMO and partAMC on
                    ' the RSP itself, while other norms read a list of acte children. Val turns
                    ' "580" and "0580" into 580, and an empty norm gives 0, which takes the other
                    ' branch.
                    montantDemandeAMO = Val(racine.SelectSingleNode("partAMO/montantDemande").InnerText) / 100
                Catch ex As Exception
                    montantDemandeAMO = 0
                End Try
                Try
                    ' A missing traitement element defaults to "A" for both parts, unlike the
                    ' other text fields, which default to "".
                    priseEnChargeAMO = racine.SelectSingleNode("partAMO/traitement").InnerText
                Catch ex As Exception
                    priseEnChargeAMO = "A"
                End Try

                Try
                    montantRemboursementAMO = Val(racine.SelectSingleNode("partAMO/montantPaiement").InnerText) / 100
                Catch ex As Exception
                    montantRemboursementAMO = 0
                End Try

                ' Part AMC
                Try
                    montantDemandeAMC = Val(racine.SelectSingleNode("partAMC/montantDemande").InnerText) / 100
                Catch ex As Exception
                    montantDemandeAMC = 0
                End Try
                Try
                    priseEnChargeAMC = racine.SelectSingleNode("partAMC/traitement").InnerText
                Catch ex As Exception
                    priseEnChargeAMC = "A"
                End Try

                Try
                    montantRemboursementAMC = Val(racine.SelectSingleNode("partAMC/montantPaiement").InnerText) / 100
                Catch ex As Exception
                    montantRemboursementAMC = 0
                End Try

                Try
                    numDestinataireAMC = racine.SelectSingleNode("partAMC/numDestAMC").InnerText
                Catch ex As Exception
                    numDestinataireAMC = ""
                End Try

                Try
                    idAdherent = racine.SelectSingleNode("partAMC/idAdherent").InnerText
                Catch ex As Exception
                    ' idAdherent is a String, so this fallback stores "0"; the other branch resets
                    ' it to "".
                    idAdherent = 0
                End Try

                Try
                    libelleRejet = racine.SelectSingleNode("rejet/libelle").InnerText
                Catch ex As Exception
                    libelleRejet = ""
                End Try

                ' A norm-580 act has no execution date or service code here, so the act row
                ' receives Nothing and "".
                dateExec = Nothing : libPrestaRejets = ""

                ' The act row and the invoice return update are written only for a newly recorded
                ' header, using the identifiers resolved above.
                If Not rspPaiementTrouve Then
                    ' Insert les informations de facturation
                    Search_Succes = Insert_Infos_rspActes(int_ID_RSPPAIEMENTS, normeRSP, dateExec, montantDemandeAMO, montantDemandeAMC, libPrestaRejets, priseEnChargeAMO, priseEnChargeAMC, montantRemboursementAMO, montantRemboursementAMC, numDestinataireAMC, idAdherent, int_ID_FACTURE)

                    ' Met à jour les retours de facturation
                    Search_Succes = Update_Facturation_Retours(int_ID_FACTURE, dateComptable, typeRetour, traitementPartAMC, priseEnChargeAMO, priseEnChargeAMC, montantRemboursementAMO, montantRemboursementAMC)
                End If

                ' Met à jour les montants Bordereaux.
                montantDejaPaye = 0
                ' The slip total is the amount already paid plus this return's reimbursement, for
                ' example 20.00 + 15.50 = 35.50. montantDejaPaye is zeroed first so a failed read
                ' never adds a stale amount, and the update runs only when the read succeeds
                ' and the RSP is first recorded.
                Search_Succes = getMontant_AMO(numFacture, montantDejaPaye)
                If Search_Succes And Not rspPaiementTrouve Then
                    montant_compl = montantDejaPaye + montantRemboursementAMO
                    Search_Succes = Update_Bordereau_AMO(numFacture, montant_compl, priseEnChargeAMO, typeRetour, normeRSP, libelleRejet)
                End If

                montantDejaPaye = 0
                ' The AMC slip follows the same steps as AMO: a fresh read of the amount already
                ' paid, plus this return's AMC reimbursement, written only for a new header.
                Search_Succes = getMontant_AMC(numFacture, montantDejaPaye)
                If Search_Succes And Not rspPaiementTrouve Then
                    montant_compl = montantDejaPaye + montantRemboursementAMC
                    Search_Succes = Update_Bordereau_AMC(numFacture, montant_compl, priseEnChargeAMC, typeRetour, normeRSP, libelleRejet)
                End If

            Else

                ' Elements acte pour les normes <> 580
                For Each actes As Xml.XmlNode In xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/extractRSPs/fichierRSP[nomFic='" & nomFicRSP & "']/RSP[dateComptable='" & dateComptable & "'][dateLot='" & dateLot & "'][numFacture='" & numFacture & "'][typeRetour='" & typeRetour & "']/acte")

                    ' Acts are found through an XPath filter on file name, accounting date, lot
                    ' date, invoice number and return type, and not as children of racine, so
                    ' these five values act as the RSP's key. The demand amounts, coverage and AMC
                    ' fields are reset for each act because acte elements do not supply them, and
                    ' values left over from a previous norm-580 RSP would otherwise be written.
                    montantDemandeAMO = 0
                    montantDemandeAMC = 0
                    priseEnChargeAMO = ""
                    priseEnChargeAMC = ""
                    numDestinataireAMC = ""
                    idAdherent = ""

                    Try
                        ' dateExec and codePresta come from the act, and they become the execution
                        ' date and service label of its row.
                        dateExec = actes.SelectSingleNode("dateExec").InnerText
                    Catch ex As Exception
                        dateExec = ""
                    End Try

                    Try
                        libPrestaRejets = actes.SelectSingleNode("codePresta").InnerText
                    Catch ex As Exception
                        libPrestaRejets = ""
                    End Try

                    Try
                        ' Reimbursements are in hundredths, as in the totals: "1550" becomes 15.50
                        ' for this act.
                        montantRemboursementAMO = Val(actes.SelectSingleNode("montantRemboursementAMO").InnerText) / 100
                    Catch ex As Exception
                        montantRemboursementAMO = 0
                    End Try

                    Try
                        montantRemboursementAMC = Val(actes.SelectSingleNode("montantRemboursementAMC").InnerText) / 100
                    Catch ex As Exception
                        montantRemboursementAMC = 0
                    End Try

                    Try
                        ' The rejection label is read from racine, the RSP, and not from the act,
                        ' so every act of one RSP passes the same first rejet/libelle to the slip
                        ' updates.
                        libelleRejet = racine.SelectSingleNode("rejet/libelle").InnerText
                    Catch ex As Exception
                        libelleRejet = ""
                    End Try

                    If Not rspPaiementTrouve Then
                        ' One act row is inserted per acte element, each linked to the same header
                        ' and invoice identifier.
                        Search_Succes = Insert_Infos_rspActes(int_ID_RSPPAIEMENTS, normeRSP, dateExec, montantDemandeAMO, montantDemandeAMC, libPrestaRejets, priseEnChargeAMO, priseEnChargeAMC, montantRemboursementAMO, montantRemboursementAMC, numDestinataireAMC, idAdherent, int_ID_FACTURE)
                    End If

                    ' Met à jour les montants Bordereaux.
                    montantDejaPaye = 0
                    ' Slip amounts are updated once per act. Each act adds its own reimbursement
                    ' to the amount read just before it, and passes the coverage values reset to
                    ' "" above.
                    Search_Succes = getMontant_AMO(numFacture, montantDejaPaye)
                    If Search_Succes And Not rspPaiementTrouve Then
                        montant_compl = montantDejaPaye + montantRemboursementAMO
                        Search_Succes = Update_Bordereau_AMO(numFacture, montant_compl, priseEnChargeAMO, typeRetour, normeRSP, libelleRejet)
                    End If

                    montantDejaPaye = 0
                    Search_Succes = getMontant_AMC(numFacture, montantDejaPaye)
                    If Search_Succes And Not rspPaiementTrouve Then
                        montant_compl = montantDejaPaye + montantRemboursementAMC
                        Search_Succes = Update_Bordereau_AMC(numFacture, montant_compl, priseEnChargeAMC, typeRetour, normeRSP, libelleRejet)
                    End If
                Next
            End If

            ' Remboursement MFI
            If Not rspPaiementTrouve Then
                ' The MFI values and int_ID_FACTURE_MFI are reset once per RSP, before its MFI
                ' elements are read with the same five-value key.
                refDette = "" : dateDette = "" : natureDette = "" : natureOperation = "" : montantMFIRSP = 0 : montantSolde = 0 : int_ID_FACTURE_MFI = 0
                For Each rspMFI As Xml.XmlNode In xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/extractRSPs/fichierRSP[nomFic='" & nomFicRSP & "']/RSP[dateComptable='" & dateComptable & "'][dateLot='" & dateLot & "'][numFacture='" & numFacture & "'][typeRetour='" & typeRetour & "']/MFI")

                    Try
                        refDette = rspMFI.SelectSingleNode("refDette").InnerText
                    Catch ex As Exception
                        refDette = ""
                    End Try

                    Try
                        dateDette = rspMFI.SelectSingleNode("dateDette").InnerText
                    Catch ex As Exception
                        dateDette = ""
                    End Try

                    Try
                        natureDette = rspMFI.SelectSingleNode("natureDette").InnerText
                    Catch ex As Exception
                        natureDette = ""
                    End Try

                    Try
                        natureOperation = rspMFI.SelectSingleNode("natureOperation").InnerText
                    Catch ex As Exception
                        natureOperation = ""
                    End Try

                    Try
                        ' montantMFI and montantSolde are in hundredths, as in the totals.
                        montantMFIRSP = Val(rspMFI.SelectSingleNode("montantMFI").InnerText) / 100
                    Catch ex As Exception
                        montantMFIRSP = 0
                    End Try

                    Try
                        montantSolde = Val(rspMFI.SelectSingleNode("montantSolde").InnerText) / 100
                    Catch ex As Exception
                        montantSolde = 0
                    End Try

                    ' Récupère le total des paiements 
                    If int_ID_FACTURE = 0 Then Search_Succes = search_refdette(refDette, int_ID_FACTURE, totalPaiement)
                    ' search_refdette is called only when neither invoice lookup gave an
                    ' identifier. Whatever int_ID_FACTURE holds afterwards is used for the
                    ' transfer total, the MFI row, the later MFI rows of this RSP and its
                    ' rejection rows.
                    Search_Succes = search_totalvirements(int_ID_FACTURE, montantVirementMFI)

                    ' Insert MFI
                    Search_Succes = Insert_Infos_rspMFI(int_ID_RSPPAIEMENTS, refDette, dateDette, natureDette, natureOperation, montantMFIRSP, montantSolde, int_ID_FACTURE, montantVirementMFI)

                    ' A non-empty numFacture compares greater than "". int_ID_FACTURE_MFI is reset
                    ' for each RSP, so the other-payment detail rows at the end of this RSP take
                    ' the last invoice set here, or 0 when this RSP has no MFI.
                    If int_ID_FACTURE > 0 And numFacture > "" Then int_ID_FACTURE_MFI = int_ID_FACTURE
                Next
            End If

            ' These fields are reset for each RSP so that the other-payment, rejection and comment
            ' rows never take values from the previous RSP.
            libCode = "" : Montant_AUT_Paiement = 0 : libLibelle = "" : int_ID_RSPAUTPAIEMENTS = 0
            numSecuOuvrantDroits = "" : dateNaissOuvrantDroits = "" : rangNaissOuvrantDroits = 0
            periode = "" : dateDebutPeriode = "" : dateFinPeriode = "" : niveauRejet = "" : partConcernee = ""
            numExecRejet = "" : numLigne = 0 : rangRejet = 0 : infoCompl = "" : naturePresta = "" : commentaire = ""

            If Not rspPaiementTrouve Then
                ' The extra filter compares the raw totalAutrePaiement text. When that element is
                ' absent, totalAutrePaiementRSP is "" and, under XPath rules, comparing a missing
                ' element with '' is false, so no other-payment rows are written for that RSP.
                For Each rspAutPaiements As Xml.XmlNode In xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/extractRSPs/fichierRSP[nomFic='" & nomFicRSP & "']/RSP[dateComptable='" & dateComptable & "'][dateLot='" & dateLot & "'][numFacture='" & numFacture & "'][typeRetour='" & typeRetour & "'][totalAutrePaiement='" & totalAutrePaiementRSP & "']/autrePaiement")
                    Try
                        ' code identifies the other payment. It is inserted with its scaled amount
                        ' and then searched by code, amount and header to get the identifier its
                        ' detail rows need.
                        libCode = rspAutPaiements.SelectSingleNode("code").InnerText
                    Catch ex As Exception
                        libCode = ""
                    End Try

                    Try
                        Montant_AUT_Paiement = Val(rspAutPaiements.SelectSingleNode("montantPaiement").InnerText) / 100
                    Catch ex As Exception
                        Montant_AUT_Paiement = 0
                    End Try

                    ' Insere l'autre paiement
                    Search_Succes = insert_infos_rspautPAiements(libCode, Montant_AUT_Paiement, int_ID_RSPPAIEMENTS)

                    Search_Succes = Search_Infos_rspautPAiements(libCode, Montant_AUT_Paiement, int_ID_RSPPAIEMENTS, int_ID_RSPAUTPAIEMENTS)

                    ' Details are read from this autrePaiement element only.
                    For Each rspautPaiementsdetail As Xml.XmlNode In rspAutPaiements.SelectNodes("detailAutrePaiement")

                        Try
                            ' Each detail row reuses libCode from its parent other payment and
                            ' links to int_ID_FACTURE_MFI, which is 0 when this RSP had no MFI
                            ' setting it.
                            libLibelle = rspautPaiementsdetail.SelectSingleNode("libelle").InnerText
                        Catch ex As Exception
                            libLibelle = ""
                        End Try

                        Try
                            numSecuOuvrantDroits = rspautPaiementsdetail.SelectSingleNode("numSecuOuvrantDroits").InnerText
                        Catch ex As Exception
                            numSecuOuvrantDroits = ""
                        End Try

                        Try
                            dateNaissOuvrantDroits = rspautPaiementsdetail.SelectSingleNode("dateNaissOuvrantDroits").InnerText
                        Catch ex As Exception
                            dateNaissOuvrantDroits = ""
                        End Try

                        Try
                            ' The text is assigned straight to a Byte through implicit conversion,
                            ' so text that is not numeric or a value above 255 raises an exception
                            ' and becomes 0.
                            rangNaissOuvrantDroits = rspautPaiementsdetail.SelectSingleNode("rangNaiss").InnerText
                        Catch ex As Exception
                            rangNaissOuvrantDroits = 0
                        End Try

                        Try
                            periode = rspautPaiementsdetail.SelectSingleNode("periode").InnerText
                        Catch ex As Exception
                            ' These fields are Strings, so the fallback 0 is stored as "0", not
                            ' "", for periode, dateDebutPeriode and dateFinPeriode.
                            periode = 0
                        End Try

                        Try
                            dateDebutPeriode = rspautPaiementsdetail.SelectSingleNode("dateDebutPeriode").InnerText
                        Catch ex As Exception
                            dateDebutPeriode = 0
                        End Try

                        Try
                            dateFinPeriode = rspautPaiementsdetail.SelectSingleNode("dateFinPeriode").InnerText
                        Catch ex As Exception
                            dateFinPeriode = 0
                        End Try

                        Try
                            ' Detail amounts are in hundredths: "500" becomes 5.00.
                            montantPaiement = Val(rspautPaiementsdetail.SelectSingleNode("montantPaiement").InnerText) / 100
                        Catch ex As Exception
                            montantPaiement = 0
                        End Try

                        ' Insère la ligne de détail Autre paiement
                        Search_Succes = insert_infos_rspautPAiementsDetail(int_ID_RSPAUTPAIEMENTS, libCode, libLibelle, numSecuOuvrantDroits, dateNaissOuvrantDroits, rangNaissOuvrantDroits, periode, dateDebutPeriode, dateFinPeriode, montantPaiement, int_ID_FACTURE_MFI)
                    Next
                Next
            End If

            ' On insère les renseignements sur les rejets
            If Not rspPaiementTrouve Then
                For Each RspRejets As Xml.XmlNode In xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/extractRSPs/fichierRSP[nomFic='" & nomFicRSP & "']/RSP[dateComptable='" & dateComptable & "'][dateLot='" & dateLot & "'][numFacture='" & numFacture & "'][typeRetour='" & typeRetour & "']/rejet")

                    ' Informations rejets
                    Try
                        ' Each rejet element of the RSP becomes one row, linked to both the header
                        ' and the invoice identifier resolved above.
                        libCode = RspRejets.SelectSingleNode("code").InnerText
                    Catch ex As Exception
                        libCode = ""
                    End Try

                    Try
                        libLibelle = RspRejets.SelectSingleNode("libelle").InnerText
                    Catch ex As Exception
                        libLibelle = ""
                    End Try

                    Try
                        niveauRejet = RspRejets.SelectSingleNode("niveau").InnerText
                    Catch ex As Exception
                        niveauRejet = ""
                    End Try

                    Try
                        partConcernee = RspRejets.SelectSingleNode("partConcernee").InnerText
                    Catch ex As Exception
                        partConcernee = ""
                    End Try

                    Try
                        naturePresta = RspRejets.SelectSingleNode("naturePresta").InnerText
                    Catch ex As Exception
                        naturePresta = ""
                    End Try

                    Try
                        dateExec = RspRejets.SelectSingleNode("dateExec").InnerText
                    Catch ex As Exception
                        dateExec = ""
                    End Try

                    Try
                        numExecRejet = RspRejets.SelectSingleNode("numExec").InnerText
                    Catch ex As Exception
                        numExecRejet = ""
                    End Try

                    Try
                        ' numLigne and rangRejet are Bytes, so values outside 0 to 255 fall back
                        ' to 0 through the Catch.
                        numLigne = Val(RspRejets.SelectSingleNode("numLigne").InnerText)
                    Catch ex As Exception
                        numLigne = 0
                    End Try

                    Try
                        rangRejet = Val(RspRejets.SelectSingleNode("rangRejet").InnerText)
                    Catch ex As Exception
                        rangRejet = 0
                    End Try

                    Try
                        infoCompl = RspRejets.SelectSingleNode("infoCompl").InnerText
                    Catch ex As Exception
                        infoCompl = ""
                    End Try

                    ' Insère les informations de rejets
                    Search_Succes = insert_infos_rsRejets(int_ID_RSPPAIEMENTS, libCode, libLibelle, niveauRejet, partConcernee, naturePresta, dateExec, numExecRejet, numLigne, rangRejet, infoCompl, int_ID_FACTURE)
                Next
            End If

            ' On insère les commentaires
            If Not rspPaiementTrouve Then
                For Each RspCommentaires As Xml.XmlNode In xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/extractRSPs/fichierRSP[nomFic='" & nomFicRSP & "']/RSP[dateComptable='" & dateComptable & "'][dateLot='" & dateLot & "'][numFacture='" & numFacture & "'][typeRetour='" & typeRetour & "']/commentaire")

                    Try
                        ' Each commentaire element gives its code and text. Missing parts are
                        ' stored as "" and the row is still inserted.
                        libCode = RspCommentaires.SelectSingleNode("code").InnerText
                    Catch ex As Exception
                        libCode = ""
                    End Try

                    Try
                        commentaire = RspCommentaires.SelectSingleNode("commentaire").InnerText
                    Catch ex As Exception
                        commentaire = ""
                    End Try

                    ' Insere le commentaire
                    Search_Succes = insert_infos_rspCommentaires(int_ID_RSPPAIEMENTS, libCode, commentaire)
                Next
            End If

        Next

        ' Tout est OK, on met à jour la date d'extraction
        If Val(dateHeureGeneration) > 0 Then Update_dernMalExtraireRsps(dateHeureGeneration)

        ' The extraction date is stored only when Val(dateHeureGeneration) > 0, so an empty
        ' generation time leaves it unchanged. Update_Pointage runs at the end of every import
        ' that passes the status check, whether or not that date was stored.
        Call Update_Pointage()

        ' The normal end returns Nothing, not True, so only the early exit above produces a
        ' Boolean result.
        Return Nothing
    End Function

End Module
