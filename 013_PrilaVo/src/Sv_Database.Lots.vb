' Keeps the rows of an Access database in step with attachment states, lots and address codes; the
' database is opened through the ACE OLE DB provider at the path typed in Accueil.ZtSvDb. Every
' method points the shared Sv_Database.Connection at that path, builds one parameterized SQL
' command, opens the connection, runs the command and closes the connection again. It then returns
' True or False, so no method leaves the connection open for the next one. Lookups read only the
' first matching row and hand the found key back through a ByRef argument, while writes return
' only success or failure. Address lookup and address insert split organismeAMO the same way, so
' an inserted row matches a later lookup.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Partial Module Sv_Database

    ''' <summary>
    ''' Writes the state of one attachment to T_InfosTalneVex and reports through autorise_suppression
    ''' whether the user may delete it. diagnostic is flattened in place because it is passed ByRef.
    ''' </summary>
    Public Function update_etat_Dossier(ByRef idpj, ByRef codeAction, ByRef etatDossier, ByRef dateHeureEtatDossier, ByRef autorise_suppression, ByRef diagnostic)

        'Mise a jour de la PJ dans soin v
        diagnostic = Replace(diagnostic, vbCrLf, " ")

        ' Rebuilt on each call so that a change to the path in Accueil.ZtSvDb takes effect. This
        ' assignment needs the shared connection to be closed, which is why every path below
        ' closes it.
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        ''si la dateHeure est vide
        Dim is_actif As Boolean
        ' c_statut, C_erreur and is_actif start as 0, 0 and False, so an etatDossier matched by no
        ' Case is written with these values. In that case autorise_suppression keeps whatever the
        ' caller passed in.
        Dim c_statut As Integer
        Dim C_erreur As Integer
        Dim cmd As String
        Dim result As String


        is_actif = False
        c_statut = 0
        C_erreur = 0
        cmd = ""
        result = ""

        ' An empty date means nothing is written: deletion is allowed and the function reports
        ' success without touching the database.
        If dateHeureEtatDossier = "" Then
            autorise_suppression = True
            update_etat_Dossier = True
            Exit Function
        Else

            Select Case etatDossier

                Case "NEW"
                    autorise_suppression = True

                    ' Only codeAction EN_COURS sets C_erreur to 1; for NEW with any other code the
                    ' defaults of 0, 0 and False are kept.
                    Select Case codeAction
                        Case "EN_COURS"
                            C_erreur = 1
                            c_statut = 0
                            is_actif = False
                    End Select
                    result = "En attente"

                Case "LOT", "A_TRANSMETTRE"
                    autorise_suppression = True
                    C_erreur = 2
                    c_statut = 0
                    is_actif = False
                    result = "A Transmettre"

                ' EMIS and the reemission states below share C_erreur 3 and allow deletion.
                Case "EMIS", "EMIS_ATTENTE"
                    autorise_suppression = True
                    C_erreur = 3
                    c_statut = 0
                    is_actif = False
                    result = "Emis"

                ' The reconstitution states are the only ones with C_Statut 14. Together with
                ' ARCHIVE, they are the only states that forbid deletion.
                Case "RECONSTITUE", "A_RETRANSMETTRE"
                    autorise_suppression = False
                    C_erreur = 0
                    c_statut = 14
                    is_actif = False
                    result = "En cours de reconstitution"

                Case "A_RECONSTITUER"
                    autorise_suppression = False
                    C_erreur = 0
                    c_statut = 14
                    is_actif = False
                    result = "A reconstituer"


                Case "RETRANSMIS", "REEMIS_ATTENTE"

                    autorise_suppression = True
                    C_erreur = 3
                    c_statut = 0
                    is_actif = False
                    result = "En cours de réémission"

                ' is_actif True, stored in InfosTalneVex_ARL, is set for ARCHIVE and for the paper
                ' and CD states below.
                Case "ARCHIVE"
                    autorise_suppression = False
                    C_erreur = 0
                    c_statut = 0
                    is_actif = True
                    result = "Archive"


                Case "A_TRAITER_MANUELLEMENT_PAPIER"
                    autorise_suppression = True
                    C_erreur = 0
                    c_statut = 0
                    is_actif = True
                    result = "A Traiter Manuellement"


                Case "COLLECTE_PAPIER"
                    autorise_suppression = True
                    C_erreur = 0
                    c_statut = 0
                    is_actif = True
                    result = "A Imprimer"

                ' The three CD states share one branch; every paper and CD state allows deletion
                ' and sets is_actif.
                Case "A_TRAITER_MANUELLEMENT_CD", "SAUVEGARDE_POUR_CD", "ARCHIVE_CD"
                    autorise_suppression = True
                    C_erreur = 0
                    c_statut = 0
                    result = "Archivage"
                    is_actif = True
            End Select

            ' The label stored in InfosTalneVex_LibelError is always the raw etatDossier code; the
            ' readable text picked in each branch above is replaced here.
            result = etatDossier

            ' OLE DB binds ? markers by position, not by name, so the AddWithValue calls must stay
            ' in this order; the @p names have no effect on binding.
            cmd = "UPDATE T_InfosTalneVex SET T_InfosTalneVex.dateHeureEtatDossier = ?, T_InfosTalneVex.InfosTalneVex_ARL = ?, T_InfosTalneVex.C_Statut = ?, T_InfosTalneVex.C_Erreur = ?, T_InfosTalneVex.InfosTalneVex_LibelError = ?, T_InfosTalneVex.diagnostic = ? WHERE (((T_InfosTalneVex.InfosTalneVex_ID)=?));"
            Dim cmd_exe As OleDbCommand = Sv_Database.Connection.CreateCommand()
            cmd_exe.CommandText = cmd
            cmd_exe.Parameters.AddWithValue("@p1", Convert.ToString(dateHeureEtatDossier))
            cmd_exe.Parameters.AddWithValue("@p2", is_actif)
            cmd_exe.Parameters.AddWithValue("@p3", c_statut)
            cmd_exe.Parameters.AddWithValue("@p4", C_erreur)
            cmd_exe.Parameters.AddWithValue("@p5", Convert.ToString(result))
            cmd_exe.Parameters.AddWithValue("@p6", Convert.ToString(diagnostic))
            cmd_exe.Parameters.AddWithValue("@p7", idpj)
            Dim cmd_dtr As OleDbDataReader = Nothing

            Try
                Sv_Database.Connection.Open()
                ' ExecuteReader runs the UPDATE; the reader returns no rows and is closed before
                ' the connection is closed.
                cmd_dtr = cmd_exe.ExecuteReader
                cmd_dtr.Close()
                Sv_Database.Connection.Close()
                update_etat_Dossier = True
            Catch Ex As Exception
                ' On failure the error is shown to the user, the reader (if it was created) and
                ' the connection are closed, and False is returned.
                MsgBox(Ex.Message)
                If cmd_dtr IsNot Nothing Then cmd_dtr.Close()
                Sv_Database.Connection.Close()
                update_etat_Dossier = False
            End Try
        End If


    End Function

    Public Function deletePJ(ByRef IdPJ)


        ' Asks before anything else; any answer but Yes returns False without opening the
        ' database.
        Dim confirm As Integer = MsgBox("Souhaitez-vous supprimer la PJ", vbQuestion + vbYesNo, "Suppression PJ")
        If confirm <> vbYes Then
            deletePJ = False
            Exit Function
        End If

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim cmd As String
        Dim result As String

        ' Deletes every row whose InfosTalneVex_ID equals IdPJ; a missing id still counts as
        ' success because no error is raised.
        cmd = "DELETE T_InfosTalneVex.InfosTalneVex_ID FROM T_InfosTalneVex WHERE (((T_InfosTalneVex.InfosTalneVex_ID)=?));"
        result = ""

        Dim cmd_exe As OleDbCommand = Sv_Database.Connection.CreateCommand()
        cmd_exe.CommandText = cmd
        cmd_exe.Parameters.AddWithValue("@p1", IdPJ)

        Try

            Sv_Database.Connection.Open()
            Dim cmd_dtr As OleDbDataReader
            cmd_dtr = cmd_exe.ExecuteReader
            cmd_dtr.Close()

            Sv_Database.Connection.Close()
            deletePJ = True
        Catch ex As Exception

            ' Errors here are not shown to the user; the caller only sees False.
            Sv_Database.Connection.Close()

            deletePJ = False

        End Try

    End Function

    'met a jour une PJ dont id docTalnevex par la ref
    Public Function Search_Document_TALNEVEX_byref(ByRef ref_pj, ByRef id_docTalnevex)

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim cmd_exe As OleDbCommand
        Dim cmd_dtr As OleDbDataReader

        Dim cmd As String

        Dim resultat As String

        resultat = ""
        cmd = ""

        ' Matches on the idPJ column with ref_pj converted to text, while the value handed back is
        ' the row's InfosTalneVex_ID.
        cmd = "SELECT T_InfosTalneVex.InfosTalneVex_ID FROM T_InfosTalneVex WHERE (((T_InfosTalneVex.idPJ)=?));"

        cmd_exe = Sv_Database.Connection.CreateCommand()
        cmd_exe.CommandText = cmd
        cmd_exe.Parameters.AddWithValue("@p1", Convert.ToString(ref_pj))

        ' Open sits outside any Try, so a failure to open propagates to the caller instead of
        ' returning False.
        Sv_Database.Connection.Open()
        cmd_dtr = ExecuteReaderOrClose(cmd_exe)

        ' Only the first row is used: the loop body always leaves the function, so later matching
        ' rows are ignored.
        While cmd_dtr.Read()

            Try
                ' Val turns the value read into a Double, so id_docTalnevex comes back numeric,
                ' for example 42.0 for an id of 42.
                id_docTalnevex = Val(nzdbnull(cmd_dtr.Item("InfosTalneVex_ID"), 0))

                cmd_dtr.Close()
                Sv_Database.Connection.Close()
                Search_Document_TALNEVEX_byref = True
            Catch ex As Exception
                id_docTalnevex = 0
                cmd_dtr.Close()
                Sv_Database.Connection.Close()
                Search_Document_TALNEVEX_byref = False
            End Try

            Exit Function
        End While

        ' Reached only when no row matched; cleanup errors are swallowed and the id is reported as
        ' 0.
        Try
            cmd_dtr.Close()
            Sv_Database.Connection.Close()
        Catch ex As Exception
        End Try

        id_docTalnevex = 0
        Search_Document_TALNEVEX_byref = False

    End Function

    Public Function get_infos_Lots(ByRef refLot, ByRef dateLot, ByRef idLot)

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim cmd_exe As OleDbCommand
        Dim cmd_dtr As OleDbDataReader

        Dim cmd As String

        Dim resultat As String

        resultat = ""
        cmd = ""

        ' Both refLot and dateLot must match as text; T_InfosLots.* is selected although only
        ' IDLot is read.
        cmd = "SELECT T_InfosLots.* FROM T_InfosLots WHERE (((T_InfosLots.refLot)=?) AND ((T_InfosLots.dateLot)=?));"

        cmd_exe = Sv_Database.Connection.CreateCommand()
        cmd_exe.CommandText = cmd
        cmd_exe.Parameters.AddWithValue("@p1", Convert.ToString(refLot))
        cmd_exe.Parameters.AddWithValue("@p2", Convert.ToString(dateLot))

        Sv_Database.Connection.Open()
        cmd_dtr = ExecuteReaderOrClose(cmd_exe)

        ' As in the attachment lookup, the first matching lot wins and the function returns from
        ' inside the loop.
        While cmd_dtr.Read()

            Try
                ' Unlike Search_Document_TALNEVEX_byref, the value is kept without Val, so idLot keeps
                ' the type nzdbnull returns.
                idLot = nzdbnull(cmd_dtr.Item("IDLot"), 0)

                cmd_dtr.Close()
                Sv_Database.Connection.Close()
                get_infos_Lots = True
            Catch ex As Exception
                idLot = 0
                cmd_dtr.Close()
                Sv_Database.Connection.Close()
                get_infos_Lots = False
            End Try

            Exit Function
        End While

        Try
            cmd_dtr.Close()
            Sv_Database.Connection.Close()
        Catch ex As Exception
        End Try

        ' No matching lot gives idLot 0 and a result of False.
        idLot = 0
        get_infos_Lots = False

    End Function

    Public Function Insert_infos_Lots(ByRef refLot, ByRef dateLot, ByRef topDRE, ByRef numIdentFact, ByRef numIdentSignataire, ByRef numOrgaDest, ByRef etatLot, ByRef dateHeureEtatLot, ByRef diagAnomalie, ByRef traitAnomalie, ByRef Unique_ID)

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim cmd As String
        cmd = ""

        Dim cmd_exe As OleDbCommand

        ' Line breaks are flattened to spaces before the length check. Because diagAnomalie is
        ' ByRef, the caller's variable is changed too.
        diagAnomalie = Replace(diagAnomalie, vbCrLf, " ")

        ' Text over 250 characters is cut to its first 249, so 300 characters become 249, while
        ' text of exactly 250 characters is kept whole.
        If Len(diagAnomalie) > 250 Then
            diagAnomalie = diagAnomalie.Substring(0, 249)
        End If

        cmd = "INSERT INTO T_InfosLots ( refLot, dateLot, topDRE, numIdentFact, numIdentSignataire, numOrgaDest, etatLot, dateHeureEtatLot, diagAnomalie, traitAnomalie, ID_lotInterne )"
        cmd = cmd & " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?); "

        cmd_exe = Sv_Database.Connection.CreateCommand()
        cmd_exe.CommandText = cmd
        cmd_exe.Parameters.AddWithValue("@p1", Convert.ToString(refLot))
        cmd_exe.Parameters.AddWithValue("@p2", Convert.ToString(dateLot))
        cmd_exe.Parameters.AddWithValue("@p3", topDRE)
        cmd_exe.Parameters.AddWithValue("@p4", Convert.ToString(numIdentFact))
        cmd_exe.Parameters.AddWithValue("@p5", Convert.ToString(numIdentSignataire))
        cmd_exe.Parameters.AddWithValue("@p6", Convert.ToString(numOrgaDest))
        cmd_exe.Parameters.AddWithValue("@p7", Convert.ToString(etatLot))
        cmd_exe.Parameters.AddWithValue("@p8", Convert.ToString(dateHeureEtatLot))
        cmd_exe.Parameters.AddWithValue("@p9", Convert.ToString(diagAnomalie))
        cmd_exe.Parameters.AddWithValue("@p10", Convert.ToString(traitAnomalie))
        ' ID_lotInterne is the six characters of dateLot from index 2 followed by Unique_ID, so
        ' dateLot "AB123456" with Unique_ID "7" gives "1234567". A dateLot shorter than 8
        ' characters throws here, before the Try, so the exception reaches the caller.
        cmd_exe.Parameters.AddWithValue("@p11", Convert.ToString(dateLot.Substring(2, 6) & Unique_ID))

        Try
            Sv_Database.Connection.Open()
            Dim cmd_dtr_exe_upd_interco As OleDbDataReader
            cmd_dtr_exe_upd_interco = cmd_exe.ExecuteReader

            cmd_dtr_exe_upd_interco.Close()
            Sv_Database.Connection.Close()
            Insert_infos_Lots = True
        Catch ex As Exception
            ' Insert failures are shown to the user and return False; the insert itself does not
            ' look for an existing lot with the same refLot and dateLot.
            MsgBox(ex.Message)

            Sv_Database.Connection.Close()
            Insert_infos_Lots = False
        End Try

    End Function

    Public Function Update_infos_Lots(ByRef IDLot, ByRef etatLot, ByRef dateHeureEtatLot, ByRef diagAnomalie, ByRef traitAnomalie)

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim cmd As String
        Dim result As String
        Dim cmd_exe As OleDbCommand

        diagAnomalie = Replace(diagAnomalie, vbCrLf, " ")

        ' Same flattening and 249-character cut as in Insert_infos_Lots, so both writes store
        ' diagAnomalie alike.
        If Len(diagAnomalie) > 250 Then
            diagAnomalie = diagAnomalie.Substring(0, 249)
        End If

        cmd = "UPDATE T_InfosLots SET T_InfosLots.etatLot = ?, T_InfosLots.dateHeureEtatLot = ?, T_InfosLots.diagAnomalie = ?, T_InfosLots.traitAnomalie = ? WHERE (((T_InfosLots.IDLot)=?));"
        result = ""
        cmd_exe = Sv_Database.Connection.CreateCommand()
        cmd_exe.CommandText = cmd
        cmd_exe.Parameters.AddWithValue("@p1", Convert.ToString(etatLot))
        cmd_exe.Parameters.AddWithValue("@p2", Convert.ToString(dateHeureEtatLot))
        cmd_exe.Parameters.AddWithValue("@p3", Convert.ToString(diagAnomalie))
        cmd_exe.Parameters.AddWithValue("@p4", Convert.ToString(traitAnomalie))
        ' IDLot is bound with its own type rather than converted to text like the other
        ' parameters.
        cmd_exe.Parameters.AddWithValue("@p5", IDLot)

        Try
            Sv_Database.Connection.Open()

            Dim cmd_exe_upd_interco As OleDbDataReader
            cmd_exe_upd_interco = cmd_exe.ExecuteReader
            cmd_exe_upd_interco.Close()
            Sv_Database.Connection.Close()

            Update_infos_Lots = True
        Catch ex As Exception

            MsgBox(ex.Message, vbCritical, "Update_infos_Lots")
            Sv_Database.Connection.Close()

            Update_infos_Lots = False
        End Try

    End Function

    Public Function get_infos_adresses_amo(ByRef organismeAMO, ByRef idAdresse)

        Dim cmd_exe As OleDbCommand
        Dim cmd_dtr As OleDbDataReader

        Dim cmd As String
        Dim codeRegime, codeCaisse, codeCentre As String


        ' organismeAMO needs at least 9 characters: 2 for the regime, 3 for the caisse and 4 for
        ' the centre. Shorter text throws before the database is touched.
        codeRegime = organismeAMO.Substring(0, 2)
        codeCaisse = organismeAMO.Substring(2, 3)
        codeCentre = organismeAMO.Substring(5, 4)

        ' Regimes 01 and 02 are looked up with centre 0000. For example, "011234567" gives regime
        ' "01", caisse "123" and centre "0000" rather than "4567".
        Select Case codeRegime
            Case "01", "02"
                codeCentre = "0000"
        End Select

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        cmd = "SELECT T_InfosAdresse.* FROM T_InfosAdresse WHERE (((T_InfosAdresse.Info_Adresse_codeRegime)=?) AND ((T_InfosAdresse.Info_Adresse_codeCaisse)=?) AND ((T_InfosAdresse.Info_Adresse_codeCentre)=?));"

        cmd_exe = Sv_Database.Connection.CreateCommand()
        cmd_exe.CommandText = cmd
        cmd_exe.Parameters.AddWithValue("@p1", Convert.ToString(codeRegime))
        cmd_exe.Parameters.AddWithValue("@p2", Convert.ToString(codeCaisse))
        cmd_exe.Parameters.AddWithValue("@p3", Convert.ToString(codeCentre))

        Sv_Database.Connection.Open()
        cmd_dtr = ExecuteReaderOrClose(cmd_exe)

        While cmd_dtr.Read()
            Try
                ' The first matching address wins. idAdresse is left unchanged when no row matches
                ' or reading fails, unlike the lot and attachment lookups, which reset their id to
                ' 0.
                idAdresse = nzdbnull(cmd_dtr.Item("Info_Adresse_ID"), 0)
                cmd_dtr.Close()
                Sv_Database.Connection.Close()
                get_infos_adresses_amo = True
            Catch ex As Exception
                cmd_dtr.Close()
                Sv_Database.Connection.Close()
                get_infos_adresses_amo = False
            End Try

            Exit Function
        End While

        Try
            cmd_dtr.Close()
            Sv_Database.Connection.Close()
        Catch ex As Exception
        End Try

        get_infos_adresses_amo = False


    End Function

    Public Function Insert_infos_adresses_amo(ByRef organismeAMO)

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim codeRegime, codeCaisse, codeCentre As String

        ' Split and normalized exactly as in get_infos_adresses_amo, so a row inserted here is
        ' found by a later lookup with the same organismeAMO.
        codeRegime = organismeAMO.Substring(0, 2)
        codeCaisse = organismeAMO.Substring(2, 3)
        codeCentre = organismeAMO.Substring(5, 4)

        Select Case codeRegime
            Case "01", "02"
                codeCentre = "0000"
        End Select

        Dim cmd As String
        cmd = ""

        Dim cmd_exe As OleDbCommand

        ' Only the three codes are written. The row's Info_Adresse_ID is neither set nor returned
        ' here, so a caller that needs it must run get_infos_adresses_amo afterwards.
        cmd = "INSERT INTO T_InfosAdresse ( Info_Adresse_codeRegime, Info_Adresse_codeCaisse, Info_Adresse_codeCentre ) VALUES (?, ?, ?);"

        cmd_exe = Sv_Database.Connection.CreateCommand()
        cmd_exe.CommandText = cmd
        cmd_exe.Parameters.AddWithValue("@p1", Convert.ToString(codeRegime))
        cmd_exe.Parameters.AddWithValue("@p2", Convert.ToString(codeCaisse))
        cmd_exe.Parameters.AddWithValue("@p3", Convert.ToString(codeCentre))

        Try
            Sv_Database.Connection.Open()
            Dim cmd_dtr_exe_upd_interco As OleDbDataReader
            cmd_dtr_exe_upd_interco = cmd_exe.ExecuteReader

            cmd_dtr_exe_upd_interco.Close()
            Sv_Database.Connection.Close()
            Insert_infos_adresses_amo = True
        Catch ex As Exception
            MsgBox(ex.Message)
            Sv_Database.Connection.Close()
            Insert_infos_adresses_amo = False
        End Try

    End Function

End Module
