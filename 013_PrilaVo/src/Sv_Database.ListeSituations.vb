' Loads and saves care-situation, issuer and complementary-insurance (AMC) attestation data in an
' Access database through OLE DB, and copies the results into form controls. Each function
' rebuilds the connection string of the shared module-level Connection from the path typed in
' Accueil.ZtSvDb, opens it, runs SQL built by string concatenation, then closes the reader and the
' connection on every exit path. Because they all reuse that one Connection, calls must not
' overlap: an OleDbConnection cannot be opened twice or have its connection string changed while
' open. Get_Emetteur hands its results back through ByRef arguments, while the other routines
' write directly into creerParamPS or AttestationAMC.
Imports System.Data.OleDb
Imports System.Math

Partial Module Sv_Database

    ''' <summary>
    ''' Appends one list view row per T_InfosSituation_CPS record, ordered by situation number, to
    ''' whatever rows the list already holds, and always returns Nothing.
    ''' </summary>
    Public Function Get_Liste_Situation()
        ' Rebuilt on every call so that a new database path in the text box takes effect; this
        ' assignment requires the connection to be closed.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim sql As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim wNumSituation As String = ""
        Dim wLibSituation As String = ""
        Dim wNumIdfaCps As String = ""
        Dim wCleIdfaCps As String = ""
        Dim wDateFse As String = ""
        Dim wDateLot As String = ""
        Dim wId_Emetteur As String = ""
        Dim wInfoSituationId As Int64
        sql = "SELECT T_InfosSituation_CPS.InfoSituation_CPS_NUM_SIT, T_InfosSituation_CPS.InfoSituation_RAIS_STR, T_InfosSituation_CPS.InfoSituation_NUM_IDFACPS, " & _
           "T_InfosSituation_CPS.InfoSituation_CLE_IDFACPS, T_InfosSituation_CPS.InfoSituation_H_SIGN_FSE, T_InfosSituation_CPS.InfoSituation_H_SIGN_LOT, " & _
           "T_InfosSituation_CPS.Info_CPS_ID_FK, T_InfosSituation_CPS.InfoSituation_CPS_ID " & _
           "FROM T_InfosSituation_CPS " & _
           "ORDER BY T_InfosSituation_CPS.InfoSituation_CPS_NUM_SIT;"

        cmd = Connection.CreateCommand
        cmd.CommandText = sql
        ' Open sits outside the Try, so a failure to open propagates without reaching the cleanup
        ' below.
        Connection.Open()

        Try
            dr = cmd.ExecuteReader

            While dr.Read
                ' Each column is read in its own Try, so a DBNull or a failed conversion yields a
                ' fallback instead of losing the row. For example, a null situation number shows
                ' "0" and a null label shows "N/A". Every variable is reassigned on each row, so
                ' no value carries over from the previous record.
                Try : wNumSituation = dr.Item("InfoSituation_CPS_NUM_SIT") : Catch : wNumSituation = "0" : End Try
                Try : wLibSituation = dr.Item("InfoSituation_RAIS_STR") : Catch : wLibSituation = "N/A" : End Try
                Try : wNumIdfaCps = dr.Item("InfoSituation_NUM_IDFACPS") : Catch : wNumIdfaCps = "" : End Try
                Try : wCleIdfaCps = dr.Item("InfoSituation_CLE_IDFACPS") : Catch : wCleIdfaCps = "" : End Try
                Try : wDateFse = dr.Item("InfoSituation_H_SIGN_FSE") : Catch : wDateFse = "" : End Try
                Try : wDateLot = dr.Item("InfoSituation_H_SIGN_LOT") : Catch : wDateLot = "" : End Try
                Try : wId_Emetteur = dr.Item("Info_CPS_ID_FK") : Catch : wId_Emetteur = "" : End Try
                Try : wInfoSituationId = dr.Item("InfoSituation_CPS_ID") : Catch : wInfoSituationId = 0 : End Try

                Dim listViewItem As ListViewItem
                ' The order of these Adds fixes the column layout: situation number first, then
                ' label, identifier, key, the two signature fields, issuer id, and the record id
                ' at sub-item index 7.
                listViewItem = New ListViewItem(wNumSituation)
                listViewItem.SubItems.Add(wLibSituation)
                listViewItem.SubItems.Add(wNumIdfaCps)
                listViewItem.SubItems.Add(wCleIdfaCps)
                listViewItem.SubItems.Add(wDateFse)
                listViewItem.SubItems.Add(wDateLot)
                listViewItem.SubItems.Add(wId_Emetteur)
                listViewItem.SubItems.Add(wInfoSituationId)

                creerParamPS.Lb_ListSituations.Items.Add(listViewItem)

            End While
        Catch
            ' dr is still Nothing if ExecuteReader itself failed, hence the check; Throw rethrows
            ' the original exception after cleanup.
            If dr IsNot Nothing Then dr.Close()
            Connection.Close()
            Throw
        End Try

        dr.Close()
        Connection.Close()

        Return Nothing

    End Function

    ''' <summary>
    ''' Adds a two-column row to the same situations list, with the name in the first column and the
    ''' order value in the second.
    ''' </summary>
    Private Sub appendlistview(ByVal Paramname As String, ByVal Paramorder As String)

        Dim listViewItem As ListViewItem = _
            New ListViewItem(Paramname)
        listViewItem.SubItems.Add(Paramorder)
        creerParamPS.Lb_ListSituations.Items.Add(listViewItem)

    End Sub

    ''' <summary>
    ''' Looks up one T_InfosCPS record by id and, if found, sets the three ByRef arguments and
    ''' returns True. Val turns idEmetteur into a number before it is concatenated into the SQL:
    ''' "12abc" becomes 12, and non-numeric text becomes 0. When no record matches, the function
    ''' returns False and leaves the ByRef arguments untouched.
    ''' </summary>
    Function Get_Emetteur(ByVal idEmetteur, ByRef nuEmetteur, ByRef nomPraticien, ByRef prenomPraticien)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim sql As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim wInfoCps_NUM_IDN As String = ""
        Dim wInfoCps_CLE_IDN As String

        sql = "SELECT T_InfosCPS.* " & _
           "FROM T_InfosCPS " & _
           "WHERE (((T_InfosCPS.Info_CPS_ID)=" & Val(idEmetteur) & "));"


        cmd = Connection.CreateCommand
        cmd.CommandText = sql
        Connection.Open()

        dr = ExecuteReaderOrClose(cmd)

        wInfoCps_NUM_IDN = ""
        wInfoCps_CLE_IDN = ""

        While dr.Read
            Try
                wInfoCps_NUM_IDN = nzdbnull(dr.Item("Info_CPS_NUM_IDN"), "")
                wInfoCps_CLE_IDN = nzdbnull(dr.Item("Info_CPS_CLE_IDN"), "")

                nomPraticien = nzdbnull(dr.Item("Info_CPS_NOM_PRAT"), "")
                prenomPraticien = nzdbnull(dr.Item("Info_CPS_PNOM_PRAT"), "")

                ' Only the first row is used: the connection and reader are closed before
                ' returning from inside the loop.
                Connection.Close()
                dr.Close()
                ' The issuer number is the identifier followed by its key, so "123" and "4" give
                ' "1234".
                nuEmetteur = wInfoCps_NUM_IDN & wInfoCps_CLE_IDN
                Return True

            Catch
                dr.Close()
                Connection.Close()
                Return False
            End Try
        End While
        dr.Close()
        Connection.Close()
        Return False

    End Function

    ''' <summary>
    ''' Inserts one default T_AttestationAMC row linked to the id typed in Accueil.Zt_Option1
    ''' (converted with Val), using literal values in an INSERT ... SELECT. It returns True on
    ''' success; on failure it shows the error message and returns False.
    ''' </summary>
    Function Insert_Attestation()

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim sql As String = ""
        Dim cmd As OleDbCommand
        Dim Lisdebug As OleDbDataReader
        Dim Nomplan As String = ""
        Dim wTopGestSep As Boolean = True
        ' The text "Null" is concatenated into the SQL unquoted, so the column receives a real
        ' NULL, not a string.
        Dim wIndicTrait As String = "Null"

        sql = "INSERT INTO T_AttestationAMC ( ETC_ID_FK, pieceJustifAMC,numAMC, mutnum, numEDI, " & _
                    "typeAttestationParticuliere, indicTrait, topGestionSeparee, dateUpdate ) " & _
                    " SELECT " & Val(Accueil.Zt_Option1.Text) & " AS id_ETC, '2' as pieceJustifAMC, '' as numAMC, " & _
                    "'' as mutnum, '' as numEdi, 'Aucune' as typeAttestationParticuliere, " & wIndicTrait & " as indicTrait, " & wTopGestSep & " as topGestionSeparee, Date() as DateUpdate;"


        cmd = Connection.CreateCommand()
        cmd.CommandText = sql

        Try
            Connection.Open()
            ' The reader is opened only to execute the INSERT and is closed at once.
            Lisdebug = cmd.ExecuteReader
            Lisdebug.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the T_AttestationAMC row with the given ID into local variables, then fills the
    ''' AttestationAMC form from them. If no row matches, the form is filled with the defaults
    ''' declared below. The function returns False only when reading a column fails, and True
    ''' otherwise, including when nothing is found.
    ''' </summary>
    Function Search_Infos_AMC_Complete(ByVal Id)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim sql As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        Dim wPjAMC As String = ""
        Dim wAMC_TopGestSep As Integer = 0
        Dim wAMC_TypeAttest As String = ""
        Dim wAMC_NumCompl As String = ""
        Dim wAMC_NumMutuel As String = ""
        Dim wAMC_NumEDI As String = ""

        Dim wAMC_typeConv As String = ""
        Dim wAMC_CritSecond As String = ""
        Dim wAMC_Garanties As String = ""
        Dim wAMC_NoAdherent As String = ""
        Dim wAMC_IdAssure As String = ""
        Dim wAMC_TypeContrat As Integer = 0
        Dim wAMC_ValideAMO As Integer = 0
        Dim wAMC_IndTrait As String = ""

        Dim wAMC_AiguillageSTS As String = ""
        Dim wAMC_CodeRoutage As String = ""
        Dim wAMC_IdHote As String = ""
        Dim wAMC_Domaine As String = ""
        Dim wAMC_DateDebut As String = ""
        Dim wAMC_DateFin As String = ""
        Dim wAMC_ConvAMO As String = ""

        Dim DtString As String


        sql = "SELECT T_AttestationAMC.*, T_AttestationAMC.ID " & _
           "FROM T_AttestationAMC " & _
           "WHERE (((T_AttestationAMC.ID)=" & Val(Id) & "));"

        cmd = Connection.CreateCommand
        cmd.CommandText = sql
        Connection.Open()
        dr = ExecuteReaderOrClose(cmd)

        ' Should several rows match, each overwrites the previous values and the last one wins.
        While dr.Read
            Try
                wPjAMC = nzdbnull(dr.Item("pieceJustifAMC"), "0")
                ' Read without a null fallback: a null here, or in refusAMO below, jumps to the
                ' Catch and aborts the whole load.
                wAMC_TopGestSep = dr.Item("topGestionSeparee")
                wAMC_TypeAttest = nzdbnull(dr.Item("typeAttestationParticuliere"), "")
                wAMC_NumCompl = nzdbnull(dr.Item("numAMC"), "")
                wAMC_NumMutuel = nzdbnull(dr.Item("mutnum"), "")
                wAMC_NumEDI = nzdbnull(dr.Item("numEDI"), "")

                wAMC_typeConv = nzdbnull(dr.Item("typeConv"), "")
                wAMC_CritSecond = nzdbnull(dr.Item("critSecondaire"), "")
                wAMC_Garanties = nzdbnull(dr.Item("garanties"), "")
                wAMC_NoAdherent = nzdbnull(dr.Item("numAdherent"), "")
                wAMC_IdAssure = nzdbnull(dr.Item("idAssure"), "")
                wAMC_TypeContrat = nzdbnull(dr.Item("typeContrat"), 0)
                wAMC_ValideAMO = dr.Item("refusAMO")
                wAMC_IndTrait = nzdbnull(dr.Item("indicTrait"), "")
                wAMC_AiguillageSTS = nzdbnull(dr.Item("aiguillageSTS"), "")
                wAMC_CodeRoutage = nzdbnull(dr.Item("codeRoutage"), "")
                wAMC_IdHote = nzdbnull(dr.Item("idHote"), "")
                wAMC_Domaine = nzdbnull(dr.Item("domaine"), "")

                wAMC_DateDebut = nzdbnull(dr.Item("dateDebut"), "")
                wAMC_DateFin = nzdbnull(dr.Item("dateFin"), "")
                wAMC_ConvAMO = nzdbnull(dr.Item("idConvention"), "")

            Catch ex As Exception
                MsgBox(ex.Message)
                dr.Close()
                Connection.Close()
                Return False
            End Try
        End While

        dr.Close()
        Connection.Close()

        'Remplir la feuille
        If Len(wPjAMC) = 0 Then wPjAMC = "0"
        AttestationAMC.Cb_PieceJustificative.SelectedValue = wPjAMC

        ' Access Yes/No True reads as -1 once stored in an Integer. Abs gives 1, which converts to
        ' Checked = True, while 0 stays False.
        AttestationAMC.Chb_TopGestionSeparee.Checked = Abs(wAMC_TopGestSep)

        ' An empty type falls back to "AUCUNE" in upper case, whereas Insert_Attestation stores
        ' "Aucune".
        If Len(wAMC_TypeAttest) = 0 Then wAMC_TypeAttest = "AUCUNE"
        AttestationAMC.Cb_TypeAttestation.SelectedValue = wAMC_TypeAttest
        AttestationAMC.Tb_NoComplementaire.Text = wAMC_NumCompl
        AttestationAMC.Tb_NoMutuelle.Text = wAMC_NumMutuel
        AttestationAMC.Tb_NoEDI.Text = wAMC_NumEDI

        AttestationAMC.Tb_TypeConv.Text = wAMC_typeConv
        AttestationAMC.Tb_CritereSecondaire.Text = wAMC_CritSecond
        AttestationAMC.Tb_Garanties.Text = wAMC_Garanties
        AttestationAMC.Tb_NoAherent.Text = wAMC_NoAdherent
        AttestationAMC.Tb_IdAssure.Text = wAMC_IdAssure
        AttestationAMC.Tb_TypeContrat.Text = wAMC_TypeContrat
        AttestationAMC.Chb_RefusAMO.Checked = Abs(wAMC_ValideAMO)

        AttestationAMC.Cb_IndicateurTraitement.SelectedValue = wAMC_IndTrait
        AttestationAMC.Tb_aiguillageSTS.Text = wAMC_AiguillageSTS
        AttestationAMC.Tb_CodeRoutage.Text = wAMC_CodeRoutage
        AttestationAMC.Tb_IdHote.Text = wAMC_IdHote
        AttestationAMC.Tb_Domaine.Text = wAMC_Domaine

        AttestationAMC.Tb_IdConvention.Text = wAMC_ConvAMO

        If Len(wAMC_DateDebut) > 0 Then
            ' The stored date is expected as year in characters 0 to 3, month in 4 and 5, and day
            ' in 6 and 7; it is rearranged to day/month/year. A non-empty value shorter than 8
            ' characters makes Substring throw here, outside the Try.
            DtString = wAMC_DateDebut.Substring(6, 2) & "/" & wAMC_DateDebut.Substring(4, 2) & "/" & wAMC_DateDebut.Substring(0, 4)
            wAMC_DateDebut = DtString
            Dim convertie As Date
            Try
                ' Parsing uses the current culture, so the day-first string is read correctly only
                ' where that culture puts the day first. On failure, only the picker text is
                ' cleared, and its check box and Enabled state are left unchanged.
                convertie = Convert.ToDateTime(wAMC_DateDebut)
                AttestationAMC.Dt_DateDebut.Text = convertie
                AttestationAMC.Dt_DateDebut.Enabled = True
                AttestationAMC.Chb_Dt_DateDebut.Checked = True
            Catch ex As Exception
                AttestationAMC.Dt_DateDebut.Text = Nothing
            End Try
        Else
            AttestationAMC.Dt_DateDebut.Text = Nothing
        End If
        ' The end date follows the same rearrangement and parsing steps as the start date.
        If Len(wAMC_DateFin) > 0 Then
            DtString = wAMC_DateFin.Substring(6, 2) & "/" & wAMC_DateFin.Substring(4, 2) & "/" & wAMC_DateFin.Substring(0, 4)
            wAMC_DateFin = DtString

            Dim convertie As Date
            Try
                convertie = Convert.ToDateTime(wAMC_DateFin)
                AttestationAMC.Dt_DateFin.Text = convertie
                AttestationAMC.Dt_DateFin.Enabled = True
                AttestationAMC.Chb_Dt_DateFin.Checked = True
            Catch ex As Exception
                AttestationAMC.Dt_DateFin.Text = Nothing
            End Try
        Else
            AttestationAMC.Dt_DateFin.Text = Nothing
        End If

        ' True is returned once the form has been filled, whether or not a record was found.
        Return True

    End Function

End Module
