' Reads and writes the Access database whose path is typed in Accueil.ZtSvDb, always through the
' module-level Connection shared by all three functions. Search_infos_AMC_COMPLETE_ATT turns one
' card row of an insured person into complementary-cover fields returned through ByRef arguments,
' choosing a mutual branch or an AMC branch. Update_Acte_Force_Facturation converts group names to
' numeric codes and writes them, with the other billing values, onto one act line.
' Get_talnevexActif reads a single parameter flag. Each function resets the connection string,
' opens the connection and closes it again on every Return path, so calls must not overlap: an
' open OleDbConnection refuses a new ConnectionString.
Imports System.Data.OleDb
Partial Module Sv_Database
    ''' <summary>
    ''' Returns True only when a card row was found and fully mapped; every result travels back
    ''' through the ByRef arguments, and any output the chosen branch does not assign keeps the
    ''' caller's value.
    ''' </summary>
    Public Function Search_infos_AMC_COMPLETE_ATT(ByVal IdAssure, ByRef mutnum, ByRef numAMC, ByRef garanties, ByRef numEDI, ByRef numAdherent, ByRef indicTrait, ByRef typeService, ByRef aiguillageSTS, ByRef idHote, ByRef codeRoutage, ByRef domaine, ByRef dateDebut, ByRef dateFin, ByRef critSecondaire, ByRef datedebSrvAMO, ByRef datefinSrvAMO)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim sql As String = ""
        sql = "SELECT T_InfosCarteVitale.* FROM T_InfosCarteVitale WHERE (((T_InfosCarteVitale.Info_ETC_ID_FK)=?));"
        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = sql
        ' Val turns a non-numeric id into 0.
        cmd.Parameters.AddWithValue("?", Val(IdAssure))
        Connection.Open()
        Dim lec As OleDbDataReader = cmd.ExecuteReader
        Dim i As Byte = 0
        Dim debA As String = ""
        Dim debB As String = ""
        Dim finA As String = ""
        Dim finB As String = ""
        Dim data_flx As String = ""
        Dim trouve As Boolean = False
        Dim CV_COD_SEB As String = ""
        ' Only the first row is ever used, because both outcomes inside the Try return from within
        ' the loop; later rows for the same insured are never read.
        While lec.Read
            Try
                mutnum = Nzdbnull(lec("Info_CV_MUT_NUM"), "")
                numAMC = Nzdbnull(lec("Info_CV_CPL_NU2"), "")
                CV_COD_SEB = Nzdbnull(lec("Info_CV_COD_SEB"), "")
                datedebSrvAMO = Nzdbnull(lec("Info_CV_DEB_SEB"), "")
                datefinSrvAMO = Nzdbnull(lec("Info_CV_FIN_SEB"), "")
                'Conformité au cahier technique des cartes vitale.
                Select Case Val(CV_COD_SEB)
                    Case 1    'Assurance maladie.
                        If mutnum = "" And numAMC = "" Then
                            mutnum = "99999997"
                        End If
                    Case 2, 3    'Ald régimes ou ald mutuelles.
                        If mutnum = "" And numAMC = "" Then
                            mutnum = "88888888"
                        End If
                    Case 10    'Médecine scolaire.
                        If mutnum = "" And numAMC = "" Then
                            mutnum = "55555551"
                        End If
                End Select
                ' Still no number, for example service code 5 with both fields blank, means there
                ' is no complementary cover to report, so the lookup fails.
                If mutnum = "" And numAMC = "" Then lec.Close() : Connection.Close() : Return False


                Select mutnum
                    ' Is > "" matches any non-empty mutnum. A row that carries both a mutual
                    ' number and an AMC number therefore takes this mutual branch, and only a row
                    ' with numAMC alone reaches Case Else.
                    Case Is > ""
                        garanties = Nzdbnull(lec("Info_CV_CONT_MUT"), "")
                        numEDI = ""
                        numAdherent = ""
                        ' A failed read of this column sets indicTrait to empty instead of sending
                        ' the whole lookup to the outer Catch.
                        Try  'Niveau bourrin.
                            indicTrait = Nzdbnull(lec("Info_CV_TRT_MUT"), "")
                        Catch ex As Exception
                            indicTrait = ""
                        End Try

                        typeService = Nzdbnull(lec("Info_CV_TYP_MUT"), "")
                        aiguillageSTS = Nzdbnull(lec("Info_CV_IND_STS"), "")
                        codeRoutage = ""
                        idHote = ""
                        domaine = ""
                        ' The three codes are joined with no separator, so their own lengths
                        ' define where each one starts.
                        critSecondaire = Nzdbnull(lec("Info_CV_RGG_COD"), "") & Nzdbnull(lec("Info_CV_RTT_CAI"), "") & Nzdbnull(lec("Info_CV_RTT_UGE"), "")
                        Dim data_flx_c As String = ""
                        ' Today is built as an eight-digit year-month-day string, so that Val
                        ' gives a number that orders the same way as the stored eight-digit period
                        ' bounds.
                        data_flx_c = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                        Dim dateDeb As String = ""
                        Dim dateFn As String = ""
                        'Conformité au cahier technique des cartes vitale.
                        For i = 1 To 9
                            Select Case i
                                Case 1
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_1"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_1"), 0)
                                Case 2
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_2"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_2"), 0)
                                Case 3
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_3"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_3"), 0)
                                Case 4
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_4"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_4"), 0)
                                Case 5
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_5"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_5"), 0)
                                Case 6
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_6"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_6"), 0)
                                Case 7
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_7"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_7"), 0)
                                Case 8
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_8"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_8"), 0)
                                Case 9
                                    dateDeb = Nzdbnull(lec("Info_CV_DMUT_DEB_9"), 0)
                                    dateFn = Nzdbnull(lec("Info_CV_DMUT_FIN_9"), 0)
                            End Select
                            Select Case Val(CV_COD_SEB)
                                Case 1, 2, 3, 10    'Assurance maladie, Sécurité sociale, ald, médecine scolaire.
                                    ' The number is compared with the string bounds, which are
                                    ' converted to numbers for the comparison. For these service
                                    ' codes the AMO service dates are used, so all nine passes
                                    ' give the same result.
                                    If Val(data_flx_c) >= datedebSrvAMO And Val(data_flx_c) <= datefinSrvAMO Then
                                        dateDebut = datedebSrvAMO
                                        dateFin = datefinSrvAMO
                                    End If
                                Case Else
                                    ' An empty period becomes the single day 20000101, so it can
                                    ' only contain that exact day and does not cover today.
                                    If Val(dateDeb) = 0 And Val(dateFn) = 0 Then  'En dernier ressort.
                                        ''Conformité à la SESAM-Vitale.
                                        dateDeb = "20000101"
                                        dateFn = "20000101"
                                    End If
                                    ' A missing end leaves the period open through 20991231, and a
                                    ' missing start opens it from 20000101. For example, start 0
                                    ' with end 20991231 covers every day between 20000101 and
                                    ' 20991231.
                                    If Val(dateFn) = 0 Then dateFn = "20991231"
                                    If Val(dateDeb) = 0 Then dateDeb = "20000101"
                                    If Val(data_flx_c) >= dateDeb And Val(data_flx_c) <= dateFn Then
                                        dateDebut = dateDeb
                                        dateFin = dateFn
                                    End If
                            End Select
                        Next
                    Case Else
                        garanties = ""
                        ' AMC branch: the identifiers, routing values and dates come from the AMC
                        ' columns, and the mutual-only outputs are emptied.
                        numEDI = Nzdbnull(lec("Info_CV_CPL_EDI"), "")
                        numAdherent = Nzdbnull(lec("Info_CV_ADH_NUM"), "")
                        Dim lib_flx As String = ""
                        ' The column is first read inside a Try only to learn whether it exists
                        ' and holds text. The value itself is read again below.
                        Try
                            lib_flx = Nzdbnull(lec("Info_CV_TRT_AMC"), "")
                        Catch ex As Exception
                            lib_flx = ""
                        End Try
                        If Len(lib_flx) > 0 Then
                            ' A value such as "03" becomes the integer 3. The other path stores
                            ' the text "Null", so callers receive either a number or that literal
                            ' string.
                            indicTrait = CInt(Val(Nzdbnull(lec("Info_CV_TRT_AMC"), 0)))
                        Else
                            indicTrait = "Null"
                        End If

                        typeService = Nzdbnull(lec("Info_CV_TYP_SER"), "")
                        aiguillageSTS = Nzdbnull(lec("Info_CV_IND_STS_AMC"), "")
                        codeRoutage = Nzdbnull(lec("Info_CV_ROU_FLX"), "")
                        idHote = Nzdbnull(lec("Info_CV_ID_HOT"), "")
                        domaine = Nzdbnull(lec("Info_CV_NOM_DOM"), "")
                        ' The AMC dates are passed on as stored, without the today check used by
                        ' the mutual branch.
                        dateDebut = Nzdbnull(lec("Info_CV_CPL_DEB"), "")
                        dateFin = Nzdbnull(lec("Info_CV_CPL_FIN"), "")
                        critSecondaire = ""
                End Select
                lec.Close()
                Connection.Close()
                Return True

            Catch ex As Exception
                MsgBox(ex.Message)
                lec.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' Reached only when the query returned no row.
        lec.Close()
        Connection.Close()
        Return False
    End Function
    ''' <summary>
    ''' Updates the T_InfosActes line identified by the current folder (Zt_Option1), the line number
    ''' idPrestation and the flux type (Zt_Option2). Returns True whenever the command runs without
    ''' an exception, even if no line matched.
    ''' </summary>
    Public Function Update_Acte_Force_Facturation(ByRef idPrestation, ByRef codeLPP, ByRef codePresta, ByRef typePresta, ByRef tauxRemboursementAMO, ByRef montantRemboursementAMO, ByRef tarifLPP, ByRef coeff, ByRef qualifDepense, ByRef codeJustifETM, ByRef typeNomenclature, ByRef groupeFonctionnelGeneral, ByRef groupeFonctionnelDetaille, ByRef typePrestaLPP)
        Dim ald As Boolean = False
        Dim gpeFctnlGeneral As Byte = 0
        Dim gpeFctnlDetaille As Byte = 0
        Dim typeFlux As String = Accueil.Zt_Option2.Text
        ' Val then conversion to Long: text that does not start with a number gives folder 0.
        Dim Dossier_Courant As Long = Val(Accueil.Zt_Option1.Text)
        ' ALD is set only when the justification code has value 4; for example "04" qualifies
        ' through Val.
        Select Case Val(codeJustifETM)
            Case 4
                ald = True
        End Select
        ' Each known general group name maps to a code from 1 to 7. An empty or unlisted name
        ' leaves the code at 0.
        Select Case groupeFonctionnelGeneral
            Case ""
                gpeFctnlGeneral = 0
            Case "FORFAIT_TECHNIQUE"
                gpeFctnlGeneral = 1
            Case "INDEMINTES_DEPLACEMENT"
                gpeFctnlGeneral = 2
            Case "MEDICAMENT"
                gpeFctnlGeneral = 3
            Case "OPTIQUE"
                gpeFctnlGeneral = 4
            Case "PERMANENCE_SOINS"
                gpeFctnlGeneral = 5
            Case "SD_SMG"
                gpeFctnlGeneral = 6
            Case "SOINS_DENTAIRES"
                gpeFctnlGeneral = 7
        End Select

        ' Detailed group names map to codes 1 to 9 in the same way, and 0 covers empty or unknown
        ' names.
        Select Case groupeFonctionnelDetaille

            Case ""
                gpeFctnlDetaille = 0
            Case "CMU_C"
                gpeFctnlDetaille = 1
            Case "FORFAIT_CMU"
                gpeFctnlDetaille = 2
            Case "FORFAITAIRE"
                gpeFctnlDetaille = 3
            Case "KILOMETRIQUE"
                gpeFctnlDetaille = 4
            Case "LENTILLE"
                gpeFctnlDetaille = 5
            Case "ODF"
                gpeFctnlDetaille = 6
            Case "POUR_PRESTATION_NR"
                gpeFctnlDetaille = 7
            Case "POUR_PRESTATION_R"
                gpeFctnlDetaille = 8
            Case "PROTHETIQUES"
                gpeFctnlDetaille = 9
        End Select

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim sql As String
        ' OleDb ignores parameter names and binds by position. The AddWithValue calls below must
        ' follow the order of the question marks: fourteen SET values, then the three WHERE keys.
        sql = "UPDATE T_InfosActes SET T_InfosActes.CodeLPP = ?, T_InfosActes.CodeActe = ?, T_InfosActes.TypePrestation = ?, T_InfosActes.TauxExo = ?, T_InfosActes.PartRo = ?, T_InfosActes.BaseRo = ?, "
        sql = sql & "T_InfosActes.Coefficient = ?, T_InfosActes.QualificatifDepense = ?, T_InfosActes.JustificationExoneration = ?, T_InfosActes.ALD = ?, T_InfosActes.typeNomenclature = ?, T_InfosActes.groupeFonctionnelGeneral = ?, T_InfosActes.groupeFonctionnelDetaille = ?, T_InfosActes.typePrestaLPP = ? "
        sql = sql & "WHERE (((T_InfosActes.Id_Dossier)=?) AND ((T_InfosActes.nuLigne)=?) AND ((T_InfosActes.TypeDossier)=?));"
        Dim logMessage As String = ""
        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = sql
        ' Prefixing with "" turns Nothing into an empty string, so text columns receive "" rather
        ' than null.
        cmd.Parameters.AddWithValue("?", "" & codeLPP)
        cmd.Parameters.AddWithValue("?", "" & codePresta)
        cmd.Parameters.AddWithValue("?", "" & typePresta)
        ' Val makes blank or non-numeric amounts 0 instead of raising an error.
        cmd.Parameters.AddWithValue("?", Val(tauxRemboursementAMO))
        cmd.Parameters.AddWithValue("?", Val(montantRemboursementAMO))
        cmd.Parameters.AddWithValue("?", Val(tarifLPP))
        cmd.Parameters.AddWithValue("?", Val(coeff))
        cmd.Parameters.AddWithValue("?", "" & qualifDepense)
        cmd.Parameters.AddWithValue("?", "" & codeJustifETM)
        cmd.Parameters.AddWithValue("?", ald)
        cmd.Parameters.AddWithValue("?", "" & typeNomenclature)
        cmd.Parameters.AddWithValue("?", CInt(gpeFctnlGeneral))
        cmd.Parameters.AddWithValue("?", CInt(gpeFctnlDetaille))
        cmd.Parameters.AddWithValue("?", "" & typePrestaLPP)
        ' The three WHERE keys start here: folder, line number and flux type.
        cmd.Parameters.AddWithValue("?", CDbl(Dossier_Courant))
        cmd.Parameters.AddWithValue("?", Val(idPrestation))
        cmd.Parameters.AddWithValue("?", typeFlux)
        Try
            Connection.Open()
            ' The UPDATE runs through ExecuteReader, and the reader is closed at once. The
            ' affected row count is never checked.
            Dim lec As OleDbDataReader = cmd.ExecuteReader
            lec.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads the TALNEVEXActif flag of parameter row 1 into the ByRef argument. Returns True once
    ''' the row is read, and False when the row is missing or the read fails.
    ''' </summary>
    Function Get_talnevexActif(ByRef TalnevexActif) As Object

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim sql As String = ""
        sql = "SELECT T_InfoParam.TALNEVEXActif FROM T_InfoParam WHERE (((T_InfoParam.Info_Param_ID)=1));"
        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = sql
        Connection.Open()
        Dim lec As OleDbDataReader = cmd.ExecuteReader

        ' At most one row is read, since both paths inside the Try return.
        While lec.Read
            Try
                TalnevexActif = Nzdbnull(lec("TALNEVEXActif"), False)
                lec.Close()
                Connection.Close()
                Return True
            Catch ex As Exception
                ' On a failed read the flag is forced to False, so the caller does not act on a
                ' stale value.
                TalnevexActif = False
                lec.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' With no parameter row, TalnevexActif is left as the caller passed it.
        lec.Close()
        Connection.Close()
        Return False
    End Function
End Module
