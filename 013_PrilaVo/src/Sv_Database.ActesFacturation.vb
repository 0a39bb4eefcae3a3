' Reads acte billing details from the T_InfosActes table of an Access database whose path comes
' from the Accueil form's ZtSvDb text box. Get_infos_Actes_Facturation fetches one row by line
' number, dossier type and dossier id. It passes every column back through ByRef arguments,
' turning money amounts into hundredths and numeric group codes into names. Count_Actes_Dossiers
' reports whether a dossier of a given type has any acte rows. Each function sets the connection
' string and opens a module-level connection, which must be closed beforehand, and each closes it
' with its reader before returning.
Imports System.Data.OleDb

Partial Module Sv_Database

    ''' <summary>
    ''' Returns True once the first matching row has been copied into the ByRef arguments. Returns
    ''' False when no row matches or a column fails to read; in both cases idFormuleAMC, idParam and
    ''' valeur are reset.
    ''' </summary>
    Public Function Get_infos_Actes_Facturation(ByRef idDossier, ByRef typDossier, ByRef refLiaison, ByRef CodeActe_F, ByRef qualifDepense_F, ByRef CodeLPP_F, ByRef Coeff_F, ByRef BaseMontantAMO_F, _
                                                ByRef tauxRemboursementAMO_F, ByRef montantRemboursementAMO_F, ByRef typePresta_F, ByRef typeNomenclature_F, ByRef grpGroupeGen_F, _
                                                ByRef grpGroupeDet_F, ByRef codeJustif_F, ByRef forceActe_F, ByRef ForcageJU_F, ByRef ForcageEX_F, ByRef ForcageEP_F, ByRef accordEP_F, _
                                                ByRef dateEP_F, ByRef identEP_F, ByRef IdExecutant_F, ByRef typePresta_LPP_F, ByRef datedebloc, ByRef datefinloc, ByRef CodeALD_F, ByRef idFormuleAMC, ByRef idParam, ByRef valeur) As Object

        ' The connection string is rebuilt on every call, so a path change in ZtSvDb takes effect.
        ' OleDbConnection refuses a new connection string while it is open, so the connection must
        ' be closed here.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & My.Forms.Accueil.ZtSvDb.Text & ";"

        ' Variables
        Dim ReqSql As String = ""
        Dim Id_SvFacturation = CLng(0)
        Dim Cmd As OleDbCommand
        Dim objReader As OleDbDataReader
        Dim Tot_I_P As Byte = 0

        ' OleDb ignores parameter names and binds the ? markers by position, so the AddWithValue
        ' calls must stay in the order nuLigne, TypeDossier, Id_Dossier.
        ReqSql = "SELECT T_InfosActes.* FROM T_InfosActes WHERE (((T_InfosActes.nuLigne)=?" _
               & ") AND ((T_InfosActes.TypeDossier)=?" _
               & ") AND ((T_InfosActes.Id_Dossier)=?" _
               & "));"

        Cmd = Connection.CreateCommand
        Cmd.CommandText = ReqSql
        Cmd.Parameters.AddWithValue("@nuLigne", refLiaison)
        Cmd.Parameters.AddWithValue("@TypeDossier", typDossier)
        Cmd.Parameters.AddWithValue("@Id_Dossier", idDossier)
        Connection.Open()
        objReader = ExecuteReaderOrClose(Cmd)
        ' These defaults are set before reading so that, when no row matches, the flags come back
        ' False and IdExecutant_F and CodeALD_F come back 0 rather than the caller's values.
        forceActe_F = False
        ForcageJU_F = False
        ForcageEX_F = False
        ForcageEP_F = False
        IdExecutant_F = 0
        CodeALD_F = 0

        ' Only the first row is used, because both the success path and the Catch return from
        ' inside the loop.
        While objReader.Read

            Try
                Id_SvFacturation = nzdbnull(objReader("InfosActe_ID"), "0")
                CodeActe_F = nzdbnull(objReader("CodeActe"), "")
                qualifDepense_F = nzdbnull(objReader("QualificatifDepense"), "")
                CodeLPP_F = nzdbnull(objReader("CodeLPP"), "")
                Coeff_F = nzdbnull(objReader("Coefficient"), 0)
                ' A coefficient of 0, including the 0 fallback passed to nzdbnull, is replaced by
                ' 100.
                If Coeff_F = 0 Then
                    Coeff_F = 100
                End If
                ' Amounts become whole hundredths, so a BaseRo of 12.5 gives 1250. PartRo and
                ' valeur follow the same scheme.
                BaseMontantAMO_F = CInt(Val(CDbl(nzdbnull(objReader("BaseRo"), 0)) * 100))
                tauxRemboursementAMO_F = Val(nzdbnull(objReader("TauxExo"), 0))
                montantRemboursementAMO_F = CInt(Val(CDbl(nzdbnull(objReader("PartRo"), 0)) * 100))
                typePresta_F = nzdbnull(objReader("TypePrestation"), "")
                typeNomenclature_F = nzdbnull(objReader("typeNomenclature"), "")
                ' An empty nomenclature type defaults to "LPP".
                If typeNomenclature_F = "" Then
                    typeNomenclature_F = "LPP"
                End If
                CodeALD_F = nzdbnull(objReader("ALD"), False)
                codeJustif_F = nzdbnull(objReader("JustificationExoneration"), "")
                forceActe_F = nzdbnull(objReader("Forcage"), False)
                ForcageJU_F = nzdbnull(objReader("ForcageJU"), False)
                ForcageEX_F = nzdbnull(objReader("ForcageEx"), False)
                ForcageEP_F = nzdbnull(objReader("ForcageEP"), False)
                accordEP_F = nzdbnull(objReader("accordEP"), 0)
                dateEP_F = nzdbnull(objReader("dateEP"), Nothing)
                identEP_F = nzdbnull(objReader("identEP"), "")
                IdExecutant_F = nzdbnull(objReader("IdExecutant"), 0)
                typePresta_LPP_F = nzdbnull(objReader("typePrestaLPP"), "")
                datedebloc = nzdbnull(objReader("datedebutLocation"), Nothing)
                datefinloc = nzdbnull(objReader("datefinLocation"), Nothing)
                ' Tot_I_P is a Byte, so a stored code above 255 overflows, and the Catch turns
                ' that into a False return. Codes 0 to 7 map to the names below; any other code
                ' leaves grpGroupeGen_F holding its value on entry.
                Tot_I_P = nzdbnull(objReader("groupeFonctionnelGeneral"), 0)

                Select Case Tot_I_P
                    Case 0
                        grpGroupeGen_F = ""
                    Case 1
                        grpGroupeGen_F = "FORFAIT_TECHNIQUE"
                    Case 2
                        grpGroupeGen_F = "INDEMINTES_DEPLACEMENT"
                    Case 3
                        grpGroupeGen_F = "MEDICAMENT"
                    Case 4
                        grpGroupeGen_F = "OPTIQUE"
                    Case 5
                        grpGroupeGen_F = "PERMANENCE_SOINS"
                    Case 6
                        grpGroupeGen_F = "SD_SMG"
                    Case 7
                        grpGroupeGen_F = "SOINS_DENTAIRES"
                End Select

                ' The detailed group uses the same scheme with codes 0 to 9. An unlisted code
                ' leaves grpGroupeDet_F unchanged.
                Tot_I_P = nzdbnull(objReader("groupeFonctionnelDetaille"), 0)
                Select Case Tot_I_P
                    Case 0
                        grpGroupeDet_F = ""
                    Case 1
                        grpGroupeDet_F = "CMU_C"
                    Case 2
                        grpGroupeDet_F = "FORFAIT_CMU"
                    Case 3
                        grpGroupeDet_F = "FORFAITAIRE"
                    Case 4
                        grpGroupeDet_F = "KILOMETRIQUE"
                    Case 5
                        grpGroupeDet_F = "LENTILLE"
                    Case 6
                        grpGroupeDet_F = "ODF"
                    Case 7
                        grpGroupeDet_F = "POUR_PRESTATION_NR"
                    Case 8
                        grpGroupeDet_F = "POUR_PRESTATION_R"
                    Case 9
                        grpGroupeDet_F = "PROTHETIQUES"
                End Select

                idFormuleAMC = nzdbnull(objReader("idFormuleAMC"), "")
                idParam = Val(nzdbnull(objReader("idParam"), 0))
                valeur = CInt(Val(CDbl(nzdbnull(objReader("valeur"), 0)) * 100))

                ' The reader is closed before the connection. Both must be closed before
                ' returning, or the next call cannot set the connection string or reopen.
                objReader.Close()
                Connection.Close()

                Return True

            Catch
                ' Only the three AMC outputs are reset here, so columns copied before the failing
                ' one stay in their arguments.
                Id_SvFacturation = 0
                idFormuleAMC = ""
                idParam = 0
                valeur = 0

                objReader.Close()
                Connection.Close()

                Return False

            End Try

        End While

        ' Reached only when no row matched.
        idFormuleAMC = ""
        idParam = 0
        valeur = 0

        objReader.Close()
        Connection.Close()

        Return False

    End Function

    ''' <summary>
    ''' Returns True when at least one T_InfosActes row has the given dossier id and type. Returns
    ''' False for a zero count or a read error. An error while executing the query is rethrown after
    ''' ConnectionTer is closed.
    ''' </summary>
    Public Function Count_Actes_Dossiers(ByRef idDossier, ByRef typDossier) As Boolean

        ConnectionTer.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & My.Forms.Accueil.ZtSvDb.Text & ";"

        ' Variables
        Dim ReqSql As String = ""
        Dim idActe As Long = 0
        Dim Cmd As OleDbCommand
        Dim objReader As OleDbDataReader
        Dim totLigne As Long = 0

        ' A COUNT without GROUP BY yields a single row, so the loop below runs once.
        ReqSql = "SELECT Count(T_InfosActes.Id_Dossier) AS CompteDeId_Dossier " _
           & "FROM T_InfosActes WHERE (((T_InfosActes.Id_Dossier)=?" _
           & ") AND ((T_InfosActes.TypeDossier)=?" _
           & "));"

        logs_prilavo("Count_Actes_Dossiers - " & ReqSql)

        Cmd = ConnectionTer.CreateCommand
        Cmd.CommandText = ReqSql
        ' Here the markers are Id_Dossier then TypeDossier, the reverse of
        ' Get_infos_Actes_Facturation, and the parameters must be added in that order.
        Cmd.Parameters.AddWithValue("@Id_Dossier", idDossier)
        Cmd.Parameters.AddWithValue("@TypeDossier", typDossier)

        logs_prilavo("Count_Actes_Dossiers - Ouverture connection")
        ConnectionTer.Open()
        ' On failure the connection is closed before rethrowing, so the caller gets the exception
        ' and the connection can be opened again.
        Try
            objReader = Cmd.ExecuteReader
        Catch
            ConnectionTer.Close()
            Throw
        End Try

        logs_prilavo("Count_Actes_Dossiers - Lecture Collection" & objReader.FieldCount)
        Try
            While objReader.Read

                logs_prilavo("Count_Actes_Dossiers - Entrée Boucle")

                Try
                    totLigne = nzdbnull(objReader("CompteDeId_Dossier"), 0)

                    logs_prilavo("Count_Actes_Dossiers OK - Fermeture Reader")
                    objReader.Close()
                    logs_prilavo("Count_Actes_Dossiers OK - Fermeture connection")
                    ConnectionTer.Close()

                    logs_prilavo("Count_Actes_Dossiers OK - Sortie OK")
                    ' A count of 3 returns True and a count of 0 returns False, after the reader
                    ' and connection are already closed.
                    If totLigne = 0 Then
                        idActe = 0
                        Return False
                    Else
                        Return True
                    End If

                Catch
                    ' A failure converting or reading the count column ends here, closing both
                    ' objects and returning False.
                    idActe = 0

                    logs_prilavo("Count_Actes_Dossiers E1 - Fermeture Reader")
                    objReader.Close()
                    logs_prilavo("Count_Actes_Dossiers E1 - Fermeture connection")
                    ConnectionTer.Close()

                    logs_prilavo("Count_Actes_Dossiers E1 - Sortie Erreur")
                    Return False

                End Try
            End While

        Catch
            ' A failure of Read itself ends here, with the same cleanup.
            idActe = 0

            logs_prilavo("Count_Actes_Dossiers E2 - Fermeture Reader")
            objReader.Close()
            logs_prilavo("Count_Actes_Dossiers E2 - Fermeture connection")
            ConnectionTer.Close()

            logs_prilavo("Count_Actes_Dossiers E2 - Sortie Erreur")
            Return False

        End Try

        ' Reached only if the count query returned no row at all.
        objReader.Close()
        ConnectionTer.Close()
        Return False

    End Function

End Module
