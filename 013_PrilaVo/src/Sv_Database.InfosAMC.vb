' Stores the AMC attestation form and the CPS situation state in an Access database through OLE
' DB, and reads back the active situation and an act identifier. Each function that touches the
' database resets the shared Connection's connection string to the file path held in
' Accueil.ZtSvDb. It then opens the connection, runs one command and closes it again on every path
' it takes, so Connection is closed between calls. Inputs are read straight from controls on
' AttestationAMC, creerParamPS and Accueil rather than from arguments. Results come back as a
' Boolean, through ByRef arguments or as an ID.
Imports System.Data.OleDb

Partial Module Sv_Database
    '###############################################################################
    '##     FONCTION DE LECTURE DE LA BASE DE DONNEES
    '###############################################################################


#Region "AMC"
    '    '###############################################################################
    '    '## FONCTION DE MISE A JOUR INFOS D AMC
    '    '###############################################################################
    Public Function Update_Infos_AMC()
        ' The connection string is rebuilt on each call, so a change of database path in
        ' Accueil.ZtSvDb takes effect on the next call. Connection must be closed at this point,
        ' because a connection string cannot be set on an open connection.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim sql As String = ""
        Dim OleDbCommande As OleDbCommand
        Dim OleDbLecteur As OleDbDataReader
        'Declarration des variables
        Dim indicTrait As String
        Dim aiguillageSTS As String
        Dim codeRoutage As String
        Dim dateDebut As String
        Dim dateFin As String
        Dim domaine As String
        Dim idHote As String
        Dim idConvention As String
        Dim idAssure As String
        Dim numMutuelle As String
        Dim numAMC As String
        Dim numAdherent As String
        Dim garanties As String
        Dim critereSecondaire As String
        Dim numEDI As String
        Dim typeConv As String

        Dim topGestionSepare As Integer

        indicTrait = ""
        numAMC = ""
        topGestionSepare = 0
        numAMC = ""
        numMutuelle = ""
        aiguillageSTS = ""
        codeRoutage = ""
        idHote = ""
        domaine = ""
        idConvention = ""
        idAssure = ""
        dateDebut = ""
        dateFin = ""
        numEDI = ""

        typeConv = ""


        'Declaration des variables à partir des contrôles  
        Dim strPieceJustif As String
        Dim strTopGestionSep As Boolean
        Dim strTypeAttestation As String
        Dim strNumMutuelle As String
        Dim strNumContratComplementaire As String
        Dim strNumEdi As String
        Dim strCritSecondaire As String
        Dim strGaranties As String
        Dim strNumAdherent As String
        Dim strTypeContrat As Byte
        Dim strRefusAMO As Boolean
        Dim strIndicTrait As String
        Dim strAiguillSts As String
        Dim strCodeRoutage As String
        Dim strIdHote As String
        Dim strDomaine As String
        Dim strIdConTrat As String
        Dim strIdAssure As String
        Dim strTypeConv As String
        'Récupération de la date de début et de fin avant la mise à jour
        Dim DateDebutControl As Date
        Dim DateFinControl As Date


        strPieceJustif = ""
        strTypeAttestation = ""
        strNumContratComplementaire = ""
        strNumMutuelle = ""
        strNumEdi = ""
        strCritSecondaire = ""
        strGaranties = ""
        strNumAdherent = ""
        strTypeContrat = 0
        strIndicTrait = ""

        strTypeConv = ""

        ' SelectedValue can be Nothing when no item is chosen; the parameter binding below turns
        ' Nothing into an empty string for these two values.
        strPieceJustif = AttestationAMC.Cb_PieceJustificative.SelectedValue
        strTopGestionSep = AttestationAMC.Chb_TopGestionSeparee.Checked
        strTypeAttestation = AttestationAMC.Cb_TypeAttestation.SelectedValue

        strNumContratComplementaire = nz(AttestationAMC.Tb_NoComplementaire.Text, "")
        strNumMutuelle = nz(AttestationAMC.Tb_NoMutuelle.Text, "")
        strNumEdi = nz(AttestationAMC.Tb_NoEDI.Text, "")

        strTypeConv = nz(AttestationAMC.Tb_TypeConv.Text, "")
        strCritSecondaire = nz(AttestationAMC.Tb_CritereSecondaire.Text, "")
        strGaranties = nz(AttestationAMC.Tb_Garanties.Text, "")
        strNumAdherent = nz(AttestationAMC.Tb_NoAherent.Text, "")
        ' Val reads the leading number of the text, or 0 when there is none. Assigning it to a
        ' Byte accepts only 0 to 255; any other value raises an overflow here, before the Try
        ' block, so the function ends with an exception instead of returning False.
        strTypeContrat = Val(nz(AttestationAMC.Tb_TypeContrat.Text, 0))
        strRefusAMO = AttestationAMC.Chb_RefusAMO.Checked
        ' If reading the combo's value throws, the value becomes Nothing. In VB, Nothing compares
        ' equal to "", so the next line still turns it into Null.
        Try
            strIndicTrait = nz(AttestationAMC.Cb_IndicateurTraitement.SelectedValue, "")
        Catch ex As Exception
            strIndicTrait = Nothing
        End Try

        ' This value is pasted into the SQL text without quotes. An empty string would leave
        ' "indicTrait = ," and make the statement invalid, so the literal Null is written instead
        ' and the column is cleared.
        If strIndicTrait = "" Then strIndicTrait = "Null"
        strAiguillSts = nz(AttestationAMC.Tb_aiguillageSTS.Text, "")
        strCodeRoutage = nz(AttestationAMC.Tb_CodeRoutage.Text, "")

        strIdHote = nz(AttestationAMC.Tb_IdHote.Text, "")
        strDomaine = nz(AttestationAMC.Tb_Domaine.Text, "")

        strIdConTrat = nz(AttestationAMC.Tb_IdConvention.Text, "")
        strIdAssure = nz(AttestationAMC.Tb_IdAssure.Text, "")

        ' A date is kept only when the text parses as a date and its checkbox is ticked; otherwise
        ' the column receives an empty string.
        If IsDate(AttestationAMC.Dt_DateDebut.Text) = True And AttestationAMC.Chb_Dt_DateDebut.Checked = True Then
            DateDebutControl = Convert.ToDateTime(AttestationAMC.Dt_DateDebut.Text)
            ' Builds an eight-digit year-month-day string: the year is padded to four digits and a
            ' month of 3 or a day of 7 become 03 and 07.
            dateDebut = Format(DateDebutControl.Year, "0000") & Format(DateDebutControl.Month, "00") & Format(DateDebutControl.Day, "00")
        Else
            dateDebut = ""
        End If
        If IsDate(AttestationAMC.Dt_DateFin.Text) = True And AttestationAMC.Chb_Dt_DateFin.Checked = True Then
            DateFinControl = Convert.ToDateTime(AttestationAMC.Dt_DateFin.Text)
            dateFin = Format(DateFinControl.Year, "0000") & Format(DateFinControl.Month, "00") & Format(DateFinControl.Day, "00")
        Else
            dateFin = ""
        End If


        'L’UO des soins échus doit alors être renseignée par les valorisations suivantes :

        'a) en cas de bascule automatique : valorisation comme suit 
        'valeur 1 : CMU_C 
        'valeur 2 : SORTANT_CMU 
        'valeur 3 : AME_BASE 
        'valeur 4 : ACS_A 
        'valeur 5 : ACS_B OU ACS_C 
        'b) en cas de bascule manuelle (flag activé) ou d’attestation forcée (création d’attestation hors PS) : pas de valorisation donc laisser la zone vide 
        'Par défaut, les UO rattachées aux 3 cas possibles sont les suivantes : 
        'Cas 10 = Soins non échus à venir ==> UO 21 : TP 0K codifications et 15R domaine. 
        'Cas 30 = Soins échus sans Attestation de Droits en cours de validité, sans cloture du droit ==> L’UO des soins échus doit alors être renseignée automatiquement par le PS selon ces règles 
        'Attestation MN: Gel AMC: ==> UO 22 : TP 02 et 13 domaine (à ajuster selon convention) 
        Dim strUColl As String
        strUColl = ""

        strUColl = "Aucune"
        ' The first list of mutuelle numbers can force the separate-management flag on or off,
        ' overriding the checkbox. The second list, matched on the complementary contract number,
        ' runs afterwards and sets the flag to True for each of its numbers. When both fields
        ' match, the second list therefore wins.
        Select Case strNumMutuelle
            Case "99999997", "88888888"
                strUColl = "CMU_C"
            Case "55555551"
                strUColl = "SORTANT_CMU"
                strTopGestionSep = False
            Case "75500017"
                strUColl = "AME_BASE"
                strTopGestionSep = False
            Case "11111119"
                strUColl = "ACS_A"
                strTopGestionSep = True
            Case "22222228"
                strUColl = "ACS_B"
                strTopGestionSep = True
            Case "33333337"
                strUColl = "ACS_C"
                strTopGestionSep = True
        End Select

        ' Passage 2eme nunmero de mutuelle
        Select Case strNumContratComplementaire
            Case "55555551"
                strUColl = "SORTANT_CMU"
                strTopGestionSep = True
            Case "75500017"
                strUColl = "AME_BASE"
                strTopGestionSep = True
            Case "11111119"
                strUColl = "ACS_A"
                strTopGestionSep = True
            Case "22222228"
                strUColl = "ACS_B"
                strTopGestionSep = True
            Case "33333337"
                strUColl = "ACS_C"
                strTopGestionSep = True
        End Select

        ' The Booleans, contract type and indicator are concatenated into the SQL text, where True
        ' and False are read by Access as Boolean literals. All text values go through positional
        ' "?" parameters.
        sql = "UPDATE T_AttestationAMC SET " &
                "T_AttestationAMC.pieceJustifAMC = ?, " &
                "T_AttestationAMC.topGestionSeparee = " & strTopGestionSep & ", " &
                "T_AttestationAMC.typeAttestationParticuliere = ?, " &
                "T_AttestationAMC.numAMC = ?, " &
                "T_AttestationAMC.mutnum = ?, " &
                " T_AttestationAMC.numEDI = ?, "

        sql = sql & "T_AttestationAMC.typeConv = ?, " &
                "T_AttestationAMC.critSecondaire = ?, " &
                "T_AttestationAMC.garanties = ?, " &
                "T_AttestationAMC.numAdherent = ?, " &
                "T_AttestationAMC.idAssure = ?, " &
                "T_AttestationAMC.typeContrat = " & strTypeContrat & ", " &
                "T_AttestationAMC.refusAMO = " & strRefusAMO & ", " &
                "T_AttestationAMC.indicTrait = " & strIndicTrait & ", "

        ' The dates are quoted inline as text. dateUpdate takes the Access Date() function, so it
        ' records the database machine's current day.
        sql = sql & "T_AttestationAMC.aiguillageSTS = ?, " &
                "T_AttestationAMC.codeRoutage = ?, " &
                "T_AttestationAMC.idHote = ?, " &
                "T_AttestationAMC.domaine = ?, " &
                "T_AttestationAMC.dateDebut = '" & dateDebut & "', " &
                "T_AttestationAMC.dateFin = '" & dateFin & "', " &
                "T_AttestationAMC.idConvention = ?, " &
                 "T_AttestationAMC.dateUpdate = Date() "
        ' Val of Zt_Option1 picks the attestation rows by ETC_ID_FK; text that is not numeric
        ' gives 0. Every row sharing that key is updated.
        sql = sql & "WHERE (((T_AttestationAMC.ETC_ID_FK)=" & Val(Accueil.Zt_Option1.Text) & "));"
        OleDbCommande = Connection.CreateCommand
        OleDbCommande.CommandText = sql
        ' OLE DB binds "?" placeholders by position, not by name, so these 15 values must stay in
        ' the same order as the placeholders above. Note that numAMC receives the complementary
        ' contract number and mutnum receives the mutuelle number.
        OleDbCommande.Parameters.AddWithValue("?", If(strPieceJustif, ""))
        OleDbCommande.Parameters.AddWithValue("?", If(strTypeAttestation, ""))
        OleDbCommande.Parameters.AddWithValue("?", strNumContratComplementaire)
        OleDbCommande.Parameters.AddWithValue("?", strNumMutuelle)
        OleDbCommande.Parameters.AddWithValue("?", strNumEdi)
        OleDbCommande.Parameters.AddWithValue("?", strTypeConv)
        OleDbCommande.Parameters.AddWithValue("?", strCritSecondaire)
        OleDbCommande.Parameters.AddWithValue("?", strGaranties)
        OleDbCommande.Parameters.AddWithValue("?", strNumAdherent)
        OleDbCommande.Parameters.AddWithValue("?", strIdAssure)
        OleDbCommande.Parameters.AddWithValue("?", strAiguillSts)
        OleDbCommande.Parameters.AddWithValue("?", strCodeRoutage)
        OleDbCommande.Parameters.AddWithValue("?", strIdHote)
        OleDbCommande.Parameters.AddWithValue("?", strDomaine)
        OleDbCommande.Parameters.AddWithValue("?", strIdConTrat)

        ' ExecuteReader is used to run the UPDATE; the reader returns no rows and is closed at
        ' once so that the connection can be closed.
        Try
            'Connexion
            Connection.Open()

            'Lancer l'execution de la requete
            OleDbLecteur = OleDbCommande.ExecuteReader()
            OleDbLecteur.Close()
            Connection.Close()
            Return True

        Catch messageErreur As Exception
            ' On failure the error is reported in four places: error code 104 and the message go
            ' into Accueil's fields, and a message box with style 16 (critical icon) shows the
            ' message. The connection is then closed and False is returned.
            Accueil.ZtCode.Text = "104"
            Accueil.ZtLibelle.Text = messageErreur.Message
            MsgBox(messageErreur.Message, 16, "Update_Infos_AMC")
            Accueil.ZtDescription.Text = messageErreur.Message
            Connection.Close()
            Return False
        End Try
    End Function

#End Region
    '##############################################################################
    '## FONCTION SITUATION CoProSoins
    '##############################################################################

    Public Function Update_SituationActive(ByVal SituationActiveYesNo)
        Dim sql As String = ""
        Dim strConn As String = ""
        Dim strSql2 As String = ""
        Dim InfoSituation_CPS_ID As Long
        ' Scans the whole list, so if several items are selected the last one wins. Its eighth
        ' column holds the situation ID. With no selection the ID stays 0, and non-numeric text
        ' makes CLng throw before any database work.
        For i As Integer = 0 To creerParamPS.Lb_ListSituations.Items.Count - 1
            If creerParamPS.Lb_ListSituations.Items(i).Selected = True Then InfoSituation_CPS_ID = CLng(creerParamPS.Lb_ListSituations.Items(i).SubItems(7).Text)
        Next
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        ' The argument is concatenated as is, so it must render as a literal Access accepts for
        ' the Boolean column, such as True or False.
        sql = "UPDATE T_InfosSituation_CPS SET T_InfosSituation_CPS.SituationActif = " & SituationActiveYesNo & " WHERE (((T_InfosSituation_CPS.InfoSituation_CPS_ID)=" & InfoSituation_CPS_ID & "));"
        strSql2 = ""
        Dim OleDbCommande As OleDbCommand
        Dim OleDbLecteur As OleDbDataReader
        OleDbCommande = Connection.CreateCommand
        OleDbCommande.CommandText = sql

        Try
            'Connexion
            Connection.Open()

            'Lancer l'execution de la requete
            OleDbLecteur = OleDbCommande.ExecuteReader()
            OleDbLecteur.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox("Erreur Activation Situation", 16, "Activation")
            Connection.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True with the ByRef arguments filled from the first row whose SituationActif is
    ''' True. It returns False, leaving them unchanged, when no such row exists. A read error
    ''' returns False with idFacturation set to an empty string.
    ''' </summary>
    Function get_UniqueSituationActive(ByRef idFacturation, ByRef cleFacturation, ByRef numSituation)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim OleDbCommande As OleDbCommand
        Dim OleDbLecteur As OleDbDataReader
        'requete SQL vers access
        Dim sql As String = ""
        Dim strSql2 As String = ""
        Dim index As Byte = 0
        ' Only the first matching row is read, because the loop returns on its first pass; any
        ' other active situations are ignored.
        sql = "SELECT T_InfosSituation_CPS.* FROM T_InfosSituation_CPS WHERE (((T_InfosSituation_CPS.SituationActif)=True));"
        OleDbCommande = Connection.CreateCommand
        OleDbCommande.CommandText = sql

        'Connexion
        Connection.Open()

        'Lancer l'execution de la requete SELECT
        OleDbLecteur = ExecuteReaderOrClose(OleDbCommande)


        'lire les resultats de la requete
        Do While OleDbLecteur.Read()
            Try
                'assignation des variables generale
                idFacturation = nzdbnull(OleDbLecteur("InfoSituation_NUM_IDFACPS"), "0")
                cleFacturation = nzdbnull(OleDbLecteur("InfoSituation_CLE_IDFACPS"), "0")
                numSituation = Val(nzdbnull(OleDbLecteur("InfoSituation_CPS_NUM_SIT"), 0))

                OleDbLecteur.Close()
                Connection.Close()
                Return True
            Catch ex As Exception
                idFacturation = ""
                OleDbLecteur.Close()
                Connection.Close()
                Return False
            End Try
        Loop
        ' Reached only when the query returns no rows.
        OleDbLecteur.Close()
        Connection.Close()
        Return False
    End Function

    Function Get_Situation()
        Dim NumEtapeOption As String = ""
        Dim strLibelleStep As String = ""

        Dim strLibelleSituation As String = ""
        Dim strCodeSituation As String = ""
        NumEtapeOption = ""
        strLibelleStep = ""

        ' The three locals start empty and are passed in. Their values after the call are not used
        ' here; the outcome depends only on flireCPS.
        SV_General.R_InitSession(NumEtapeOption, strLibelleStep, strLibelleSituation)

        ' Returns False when flireCPS returns False, and True otherwise.
        If flireCPS() = False Then Return False
        Return True
    End Function

    Function Get_InfosActes()
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim OleDbCommande As OleDbCommand
        Dim OleDbLecteur As OleDbDataReader

        'requete SQL vers access
        Dim sql As String = ""
        Dim ID_Actes As Long = 0
        ' The act is found by dossier ID (Zt_Option1) and line number (Zt_Option2), both passed
        ' through Val, and by dossier type (Zt_Option7). The type is bound as the single "?"
        ' parameter.
        sql = "SELECT T_InfosActes.InfosActe_ID FROM T_InfosActes WHERE (((T_InfosActes.Id_Dossier)=" & Val(Accueil.Zt_Option1.Text) & ") AND ((T_InfosActes.nuLigne)=" & Val(Accueil.Zt_Option2.Text) & ") AND ((T_InfosActes.TypeDossier)=?));"
        OleDbCommande = Connection.CreateCommand
        OleDbCommande.CommandText = sql
        OleDbCommande.Parameters.AddWithValue("?", Accueil.Zt_Option7.Text)


        'Connexion
        Connection.Open()

        'Lancer l'execution de la requete SELECT
        OleDbLecteur = ExecuteReaderOrClose(OleDbCommande)

        'lire les resultats de la requete
        If OleDbLecteur.Read() Then
            Try
                'le premier et unique enregistrement trouvé
                ID_Actes = nzdbnull(OleDbLecteur.Item("InfosActe_ID"), "0")
                OleDbLecteur.Close()
                Connection.Close()

                Return ID_Actes

            Catch ex As Exception
                ID_Actes = 0
                OleDbLecteur.Close()
                Connection.Close()
                Return ID_Actes
            End Try

        End If
        ' Reached when no row matches; 0 is then the result.
        OleDbLecteur.Close()
        Connection.Close()
        Return 0
    End Function
End Module
