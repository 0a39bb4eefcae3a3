' Records and reads invoice data for a dossier in an Access database through OLE DB, using the
' shared module-level Connection, whose connection string each method rebuilds from Accueil.ZtSvDb
' before opening it. Insert_infos_Facture writes one header row into T_InfosFacture.
' get_infos_factureID then finds that row's ID from the current dossier number and type, and
' Insert_infos_Facture_Detail adds line rows to T_InfosDetailFacture keyed by that ID.
' get_infos_facture_numero_Date and get_infos_facture_Statut read a header back by invoice number,
' and Update_Statut_Securiser rewrites its certification type. Every method opens and closes the
' one shared connection itself, so calls must run one at a time.
Imports System.Data.OleDb
Imports System.Web
Partial Module Sv_Database

#Region "Table T_InfosFactures"
    ''' <summary>
    ''' Builds the header row from the arguments and from form state: dossier number and type from
    ''' Accueil, insurance nature and affiliation from Facturer. It returns True on success, or
    ''' False after showing the error text in a message box. Some values are concatenated into the
    ''' SQL text and the others are bound as positional ? parameters.
    ''' </summary>
    Public Function Insert_infos_Facture(ByRef modeSecur, ByRef numFacture, ByRef topFactAMO, ByRef topTpAMO, ByRef topFactAMC, ByRef topTpAMC, ByRef refmutuelle, _
                                          ByRef totalRemboursableAmo, ByRef totalRemboursableAmc, ByRef totalFacture, ByRef totalParticipationAssure, _
                                          ByRef nirAssure, ByRef nomAssure, ByRef dteNaissance, ByRef rangNaiss)
        Dim SQL As String = ""
        Dim typefactStr As String = ""
        Dim Typtp As String = ""
        Dim typeDos As String = ""
        Dim natureAssur As String = ""
        ' Val yields 0 for non-numeric text, so a dossier field that is not a number is stored as
        ' dossier 0.
        Dim idDossier As Long = Val(Accueil.Zt_Option1.Text)

        ' Here every value other than "O" counts as LEN, whereas get_infos_factureID maps only "L"
        ' to LEN and leaves typeDos empty for anything else.
        If Accueil.Zt_Option2.Text = "O" Then
            typeDos = "LUN"
        Else
            typeDos = "LEN"
        End If

        ' Typtp 
        Select Case topTpAMC

            Case 1
                If topTpAMO = 1 Then
                    Typtp = "E"
                    typefactStr = "AMO+AMC"
                Else
                    Typtp = "D"
                    typefactStr = "AMC"
                End If
            Case Else
                If topTpAMO = 1 Then
                    Typtp = "F"
                    typefactStr = "AMO"
                Else
                    Typtp = "F"
                    typefactStr = "Aucun"
                End If
        End Select


        ' Only codes 10, 31, 41 and 99 are mapped, and any other code leaves natureAssur empty.
        ' The Alsace-Moselle checkbox matters only for code 10.
        Select Case Val(Facturer.Cb_NatureAssurance.SelectedValue)
            Case 10
                If Facturer.Chb_TopAlsaceMoselle.Checked() = True Then
                    natureAssur = "Maladie Alsace-Moselle"
                Else
                    natureAssur = "Maladie"
                End If
            Case 31
                natureAssur = "Maternité"
            Case 41
                natureAssur = "Accident Travail"
            Case 99
                natureAssur = "Soins Médicaux Gratuits"
        End Select

        Dim Affiliation, Reg, Caisse, Centre As String
        Affiliation = ""
        Reg = ""
        Caisse = ""
        Centre = ""
        Affiliation = Facturer.L_Affiliation.Text

        ' A 9-character affiliation is split 2/3/4 into region, caisse and centre, so "011234567"
        ' becomes "01", "123" and "4567". Any other length stores all three as empty.
        If Len(Affiliation) = 9 Then
            Reg = Affiliation.Substring(0, 2)
            Caisse = Affiliation.Substring(2, 3)
            Centre = Affiliation.Substring(5, 4)
        End If

        Dim topfactureTALNEVEX As Boolean = False
        Dim isDossierTalnevex As Boolean = False
        ' topfactureTALNEVEX, which is passed to Get_talnevexActif, is the flag written to the row
        ' as v14.
        isDossierTalnevex = Get_talnevexActif(topfactureTALNEVEX)

        Dim StatutFac As String = ""
        ' DEGRADE and DESYNCHRONISE get short labels, and any other mode is recorded as
        ' "Sesam-Vitale". The label is stored in TYPECERTIF, which get_infos_facture_Statut
        ' returns as Statut and Update_Statut_Securiser overwrites.
        Select Case modeSecur

            Case "DEGRADE"
                StatutFac = "Dégrade"
            Case "DESYNCHRONISE"
                StatutFac = "Désynchro"
            Case Else
                StatutFac = "Sesam-Vitale"
        End Select

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        SQL = ""
        ' An INSERT … SELECT with no FROM clause inserts exactly one row of values. The aliases
        ' are ignored and values match the column list by position, so column and value order must
        ' change together.
        SQL = "INSERT INTO T_InfosFacture ( Info_Facture_NUMFAC, Info_Facture_TypDOS, Info_Facture_NumDOS, Info_Facture_dteCreate, Info_Facture_TYPEFLUX, Info_Facture_NATASSUR, " & _
              "Info_Facture_CODREG, Info_Facture_CODCAI, Info_Facture_CODCEN, Info_Facture_NUMMUT, Info_Facture_TYPETP, Info_Facture_TYPECERTIF, Info_Facture_TPAMO, " & _
              "Info_Facture_TPAMC, Info_Facture_TOTALFAC, Info_Facture_TOTALASS, Info_Facture_TALNEVEX, Info_Facture_nomBenef, Info_Facture_NirAssure, Info_Facture_DtnAssure, Statut, rangNaissance) "

        ' Trim(Val(numFacture)) drops leading zeros, so "000123" is stored as "123", and the
        ' readers normalise the number the same way before matching. Date() stamps the current
        ' date, which get_infos_facture_numero_Date compares against, and the Statut column always
        ' receives 'E'.
        SQL = SQL & "SELECT '" & Trim(Val(numFacture)) & "' AS v1, '" & typeDos & "' as v1b, " & idDossier & " as v1c, Date() as v1d, '" & Typtp & "' AS v2, '" & natureAssur & "' AS v3, '" & Reg & "' AS v4, '" & Caisse & "' AS v5, '" & Centre & "' AS v6, " & _
        "? AS v7, '" & typefactStr & "' AS v8, '" & StatutFac & "' AS v9, ? AS v10, ? AS v11, ? AS v12, ? AS v13, " & topfactureTALNEVEX & " AS v14, '" & Protected_Quote(nomAssure) & "' AS V15, ? AS V16, ? AS V17, 'E' AS V18, ? AS V19;"


        ' OLE DB binds ? placeholders by position, not by name, so the AddWithValue calls must
        ' stay in the same order as v7, v10–v13, V16, V17 and V19 in the SQL.
        Dim cmd2 As OleDbCommand = Connection.CreateCommand

        cmd2.CommandText = SQL
        cmd2.Parameters.AddWithValue("@v7", "" & refmutuelle)
        cmd2.Parameters.AddWithValue("@v10", Val(totalRemboursableAmo))
        cmd2.Parameters.AddWithValue("@v11", Val(totalRemboursableAmc))
        cmd2.Parameters.AddWithValue("@v12", Val(totalFacture))
        cmd2.Parameters.AddWithValue("@v13", Val(totalParticipationAssure))
        cmd2.Parameters.AddWithValue("@v16", "" & nirAssure)
        cmd2.Parameters.AddWithValue("@v17", "" & dteNaissance)
        cmd2.Parameters.AddWithValue("@v19", Val(rangNaiss))
        Try
            Connection.Open()
            ' The reader only runs the INSERT and is closed at once to free the connection.
            Dim reader2 As OleDbDataReader = cmd2.ExecuteReader

            reader2.Close()

            Connection.Close()
            Insert_infos_Facture = True

        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Insert_infos_Facture = False
        End Try
    End Function


    ''' <summary>
    ''' Returns True with idFacture taken from the first row matching the current dossier number and
    ''' type, or False when no row matches. No ORDER BY is given, so if a dossier has several
    ''' invoices, which ID comes back depends on the database.
    ''' </summary>
    Public Function get_infos_factureID(ByRef idFacture)


        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim typeDos As String = ""
        If Accueil.Zt_Option2.Text = "O" Then
            typeDos = "LUN"
        ElseIf Accueil.Zt_Option2.Text = "L" Then
            typeDos = "LEN"
        End If

        Dim sql As String = ""
        sql = "SELECT T_InfosFacture.Info_Facture_ID FROM T_InfosFacture WHERE (((T_InfosFacture.Info_Facture_NumDOS)=" & Val(Accueil.Zt_Option1.Text) & ") AND ((T_InfosFacture.Info_Facture_TypDOS)='" & typeDos & "'));"

        Dim cmd1 As OleDbCommand = Connection.CreateCommand

        cmd1.CommandText = sql
        Connection.Open()
        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd1)
        ' Each path inside the loop returns, so at most one row is read, and leaving the loop
        ' means no match was found.
        While reader.Read
            Try
                idFacture = Tools.nzdbnull(reader.Item("Info_Facture_ID"), "0")
                reader.Close()
                Connection.Close()
                Return True
            Catch
                idFacture = ""
                reader.Close()
                Connection.Close()
                Return False
            End Try

        End While
        reader.Close()
        Connection.Close()
        Return False
    End Function
    ''' <summary>
    ''' Looks up a header by invoice number and creation date and fills the ByRef outputs from the
    ''' first matching row. It returns False with IdFacture set to 0 when no row matches or a read
    ''' fails.
    ''' </summary>
    Public Function get_infos_facture_numero_Date(ByRef IdFacture, ByRef nuFacture, ByRef DateFacture, ByRef TypeCertif, ByRef codeGdrRegime, ByRef organismeAMO, ByRef numAMC, ByRef typeTP, ByRef montantPsAMO, ByRef MontantPSAmc, ByRef montantTotalfac, ByRef TypeDest, ByRef NirAssure, ByRef nomAssure, ByRef dtnNaiAssure, ByRef rangNaissance)


        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim dateFacStr As String
        Dim sql As String = ""
        ' Applies the same Trim(Val(...)) normalisation as the insert, so the text compared
        ' against Info_Facture_NUMFAC matches what was stored.
        nuFacture = Trim(Val(nuFacture))

        ' DateFacture must be a string of at least 8 characters in yyyymmdd form, which is
        ' rearranged into mm/dd/yyyy for the Access #…# literal. Shorter text throws here, before
        ' the connection is opened.
        dateFacStr = DateFacture.Substring(4, 2) & "/" & DateFacture.Substring(6, 2) & "/" & DateFacture.Substring(0, 4)

        sql = "SELECT T_InfosFacture.* FROM T_InfosFacture WHERE (((T_InfosFacture.Info_Facture_NUMFAC)='" & nuFacture & "')" & " AND ((T_InfosFacture.Info_Facture_dteCreate)=#" & dateFacStr & "#));"
        Tools.logs_prilavo("get_infos_facture_numero_Date - " & sql)
        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = sql
        Connection.Open()

        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd)
        While reader.Read
            Try
                IdFacture = Tools.nzdbnull(reader.Item("Info_Facture_ID"), 0)
                TypeCertif = Tools.nzdbnull(reader.Item("Info_Facture_TYPECERTIF"), "")
                numAMC = Tools.nzdbnull(reader.Item("Info_Facture_NUMMUT"), "")
                typeTP = Tools.nzdbnull(reader.Item("Info_Facture_TYPETP"), "")
                montantTotalfac = Tools.nzdbnull(reader.Item("Info_Facture_TOTALFAC"), 0)
                ' Concatenating region, caisse and centre rebuilds the 9-character affiliation
                ' that the insert split apart.
                organismeAMO = Tools.nzdbnull(reader.Item("Info_Facture_CODREG"), "") & Tools.nzdbnull(reader.Item("Info_Facture_CODCAI"), "") & Tools.nzdbnull(reader.Item("Info_Facture_CODCEN"), "")

                NirAssure = Tools.nzdbnull(reader.Item("Info_Facture_NirAssure"), "")
                nomAssure = Tools.nzdbnull(reader.Item("Info_Facture_nomBenef"), "")
                dtnNaiAssure = Tools.nzdbnull(reader.Item("Info_Facture_DtnAssure"), "")

                rangNaissance = Tools.nzdbnull(reader.Item("rangNaissance"), 1)
                codeGdrRegime = Tools.nzdbnull(reader.Item("Info_Facture_CODREG"), "")
                ' Switches on the TYPETP label written by the insert. "Aucun" gives destination A
                ' with no third-party amounts, "AMO" gives TPO with only the AMO amount, and "AMC"
                ' gives TPC with only the AMC amount. Anything else, including "AMO+AMC", gives TP
                ' with both amounts.
                Select Case typeTP

                    Case "Aucun"
                        montantPsAMO = 0
                        MontantPSAmc = 0
                        TypeDest = "A"

                    Case "AMO"
                        MontantPSAmc = 0
                        montantPsAMO = Tools.nzdbnull(reader.Item("Info_Facture_TPAMO"), 0)
                        TypeDest = "TPO"

                    Case "AMC"
                        MontantPSAmc = Tools.nzdbnull(reader.Item("Info_Facture_TPAMC"), 0)
                        montantPsAMO = 0
                        TypeDest = "TPC"

                    Case Else
                        montantPsAMO = Tools.nzdbnull(reader.Item("Info_Facture_TPAMO"), 0)
                        MontantPSAmc = Tools.nzdbnull(reader.Item("Info_Facture_TPAMC"), 0)
                        TypeDest = "TP"

                End Select

                reader.Close()
                Connection.Close()
                Return True

            Catch
                TypeCertif = ""
                IdFacture = 0
                reader.Close()
                Connection.Close()
                Return False
            End Try

        End While

        IdFacture = 0
        reader.Close()
        Connection.Close()
        Return False

    End Function


#End Region

#Region "Table T_InfosDetailFacture"
    ''' <summary>
    ''' Inserts one line item whose Info_Facture_ID_FK is the header ID returned by
    ''' get_infos_factureID. Values bind by position, so montantHonoraires fills prixUnitaire,
    ''' prixUnit fills baseLPP, and quantite fills QUANTITE ahead of the two amounts. codeJustifETM
    ''' is written into the SQL as a number via Val, so text that is not a number becomes 0.
    ''' </summary>
    Public Function Insert_infos_Facture_Detail(ByRef idFacture, ByRef codePresta, ByRef codeLPP, ByRef typePrestaLPP, ByRef montantHonoraires, ByRef prixUnit, ByRef tauxRemboursementAMO, ByRef montantRemboursementAMO, ByRef montantRemboursementAMC, ByRef qualifDepense, ByRef codeJustifETM, ByRef quantite)


        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim SQL As String = ""
        SQL = "INSERT INTO T_InfosDetailFacture ( Info_Facture_ID_FK, Info_DetailFacture_CODACTE, Info_Facture_CODLPP, Info_DetailFacture_TypPrestation, Info_DetailFacture_prixUnitaire, " & _
         "Info_DetailFacture_baseLPP, Info_DetailFacture_tauxRbt, Info_DetailFacture_QUANTITE, Info_DetailFacture_MtAMO, Info_DetailFacture_MtAMC, " & _
         "Info_DetailFacture_QualifDepense, Info_DetailFacture_codeExo ) "
        SQL = SQL & "SELECT ? AS V1, ? AS V2, ? AS V3, ? AS V4, ? AS V5, " & _
        "? AS V6, ? AS V6b, ? AS V7, ? AS V8, ? AS V9, ? AS V10, " & Val(codeJustifETM) & " AS V11;"


        Dim cmd1 As OleDbCommand = Connection.CreateCommand

        cmd1.CommandText = SQL
        cmd1.Parameters.AddWithValue("@V1", Val(idFacture))
        cmd1.Parameters.AddWithValue("@V2", "" & codePresta)
        cmd1.Parameters.AddWithValue("@V3", "" & codeLPP)
        cmd1.Parameters.AddWithValue("@V4", "" & typePrestaLPP)
        cmd1.Parameters.AddWithValue("@V5", Val(montantHonoraires))
        cmd1.Parameters.AddWithValue("@V6", Val(prixUnit))
        cmd1.Parameters.AddWithValue("@V6b", Val(tauxRemboursementAMO))
        cmd1.Parameters.AddWithValue("@V7", Val(quantite))
        cmd1.Parameters.AddWithValue("@V8", Val(montantRemboursementAMO))
        cmd1.Parameters.AddWithValue("@V9", Val(montantRemboursementAMC))
        cmd1.Parameters.AddWithValue("@V10", "" & qualifDepense)
        Try
            Connection.Open()
            Dim reader1 As OleDbDataReader = cmd1.ExecuteReader

            reader1.Close()

            Connection.Close()
            Insert_infos_Facture_Detail = True

        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Insert_infos_Facture_Detail = False
        End Try
    End Function

#End Region

#Region "Statuts Securisation absente"
    ''' <summary>
    ''' Finds a header by invoice number alone and returns its TYPECERTIF as Statut, together with
    ''' its ID and a third-party type derived from the stored amounts. It returns False when no row
    ''' matches or reading fails.
    ''' </summary>
    Public Function get_infos_facture_Statut(ByRef nofacture, ByRef idDossier, ByRef Typ_Dossier, ByRef Statut, ByRef IdFacture, ByRef TypeTp)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim typeDos As String = ""

        If Typ_Dossier = "Lunettes" Then
            typeDos = "LUN"
        ElseIf Typ_Dossier = "Lentilles" Then
            typeDos = "LEN"
        End If

        Dim SQL As String = ""
        SQL = "SELECT T_InfosFacture.* FROM T_InfosFacture WHERE (((T_InfosFacture.Info_Facture_NUMFAC)='" & Val(nofacture) & "'));"

        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = SQL
        Connection.Open()

        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd)
        While reader.Read
            Try

                Statut = Tools.nzdbnull(reader.Item("Info_Facture_TYPECERTIF"), "")
                IdFacture = Tools.nzdbnull(reader.Item("Info_Facture_ID"), 0)
                Dim topTpAmo As Double = Tools.nzdbnull(reader.Item("Info_Facture_TPAMO"), 0)
                Dim topTpAmc As Double = Tools.nzdbnull(reader.Item("Info_Facture_TPAMC"), 0)
                ' Only amounts above zero count. Both positive gives FSE-DRE, AMO only gives FSE,
                ' AMC only gives DRE, and neither gives AUC.
                If topTpAmo > 0 Then
                    If topTpAmc > 0 Then
                        TypeTp = "FSE-DRE"
                    Else
                        TypeTp = "FSE"
                    End If

                Else
                    If topTpAmc > 0 Then
                        TypeTp = "DRE"
                    Else
                        TypeTp = "AUC"
                    End If
                End If

                reader.Close()
                Connection.Close()

                Return True

            Catch
                idDossier = 0
                reader.Close()
                Connection.Close()
                Return False
            End Try
        End While

        ' The final close is wrapped so that a failure while closing cannot escape, and idDossier
        ' is reset to 0 whenever no row was found.
        Try
            reader.Close()
            Connection.Close()
        Catch ex As Exception

        End Try
        idDossier = 0
        Return False
    End Function


    ''' <summary>
    ''' Sets TYPECERTIF to 'Sesam-Vitale' for the row with the given ID, where an ID that is not a
    ''' number becomes 0. It returns True whenever the command runs, whether or not a row matched.
    ''' On an exception it returns False without a message box.
    ''' </summary>
    Public Function Update_Statut_Securiser(ByRef idFacture)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim sql As String = "UPDATE T_InfosFacture SET T_InfosFacture.Info_Facture_TYPECERTIF = 'Sesam-Vitale' WHERE (((T_InfosFacture.Info_Facture_ID)=" & Val(idFacture) & "));"
        Dim result As String = ""

        Dim cmdUpd As OleDbCommand = Connection.CreateCommand
        cmdUpd.CommandText = sql

        Try

            Connection.Open()
            Dim Rd As OleDbDataReader = cmdUpd.ExecuteReader
            Rd.Close()
            Connection.Close()
            Update_Statut_Securiser = True

        Catch ex As Exception
            Connection.Close()
            Update_Statut_Securiser = False
        End Try
    End Function

#End Region

End Module
