' Records the outcome of returned invoices in an Access database through OLE DB. It inserts
' rejection lines and comments, updates an invoice row's status, return type, accounting date and
' paid amounts, deletes folder rows, and sets an AMC attestation's supporting document. Every
' method points the shared module-level Connection at the database path typed in Accueil.ZtSvDb,
' runs one statement with positional parameters, and closes the connection on success and on
' failure. Each method returns True when the statement runs and False when it throws.
Imports System.Data.OleDb 'Microsoft Access 
Imports System.Data.SqlClient
Imports System.Math
Imports System.DateTime
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports Microsoft.Reporting.WinForms


Partial Module Sv_Database


    ''' <summary>
    ''' Inserts one T_rsprejet row for a rejection attached to a response and an invoice. The
    ''' parameters are untyped, so each value's database type comes from what the caller passes,
    ''' except for the fields wrapped in Convert.ToString.
    ''' </summary>
    Public Function insert_infos_rsRejets(ByRef id_Rsp, ByRef code, ByRef libelle, ByRef niveau, ByRef partConcernee, ByRef naturePresta, ByRef dateExec, ByRef numExec, ByRef numLigne, ByRef rangRejet, ByRef infoCompl, ByRef IdFacture)
        ' The connection string can only be reassigned while the connection is closed, which is
        ' why every exit path below closes it.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim strsql As String = ""
        Dim dte As String = ""
        Dim dateExecution As Date
        Dim typdossier As String = ""

        ' dateExec is read as six digits in day-month-year order, with the year taken from
        ' characters 4 and 5 plus 2000. For example, yy = 24 gives year 2024. Val returns 0 for
        ' text such as "000000" or text with no leading digits, and those values take the Null
        ' branch.
        If Val(dateExec) > 0 Then
            dateExecution = New Date(2000 + CInt(dateExec.Substring(4, 2)), CInt(dateExec.Substring(2, 2)), CInt(dateExec.Substring(0, 2)))
            dte = "?"
        Else
            ' Null is written straight into the SQL text, so no date parameter is added and the
            ' remaining placeholders keep their positions.
            dte = "Null"
        End If


        ' A missing or empty code is stored as the literal text "?", passed as a value rather than
        ' as a placeholder.
        If IsNothing(code) Then code = "?"
        If String.IsNullOrEmpty(code) Then code = "?"


        strsql = "INSERT INTO T_rsprejet ( Id_Rsp, code, libelle, niveau, partConcernee, naturePresta, dateExec, numExec, numLigne, rangRejet, infoCompl, Id_InfosFact ) "
        ' The SELECT with aliased placeholders produces exactly one row to insert. The dateExec
        ' slot holds either a seventh placeholder or the word Null, depending on dte.
        strsql &= "SELECT ? AS Id_Rsp, ? AS code, ? AS libelle, ? AS niveau, ? AS partConcernee, ? AS naturePresta, " & dte & " AS dateExec, ? AS numExec, ? AS numLigne, ? AS rangRejet, ? AS infoCompl, ? AS IdFacture; "
        logs_prilavo("insert_infos_rsRejets - " & strsql)

        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = strsql
        ' OLE DB binds "?" placeholders by position and ignores these names, so the order of the
        ' Add calls must match the column order in strsql.
        cmd.Parameters.AddWithValue("@Id_Rsp", id_Rsp)
        cmd.Parameters.AddWithValue("@code", Convert.ToString(code))
        cmd.Parameters.AddWithValue("@libelle", Convert.ToString(libelle))
        cmd.Parameters.AddWithValue("@niveau", Convert.ToString(niveau))
        cmd.Parameters.AddWithValue("@partConcernee", Convert.ToString(partConcernee))
        cmd.Parameters.AddWithValue("@naturePresta", Convert.ToString(naturePresta))
        ' This parameter is added only when the statement contains the matching placeholder. An
        ' extra parameter would shift every later value into the wrong column.
        If dte = "?" Then cmd.Parameters.AddWithValue("@dateExec", dateExecution)
        cmd.Parameters.AddWithValue("@numExec", Convert.ToString(numExec))
        cmd.Parameters.AddWithValue("@numLigne", numLigne)
        cmd.Parameters.AddWithValue("@rangRejet", rangRejet)
        cmd.Parameters.AddWithValue("@infoCompl", Convert.ToString(infoCompl))
        cmd.Parameters.AddWithValue("@IdFacture", IdFacture)
        Try
            Connection.Open()
            ' ExecuteReader runs the insert and returns no rows. The reader is closed before the
            ' connection is closed.
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            dr.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            ' The exception text is shown to the user before False is returned.
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts a single comment row linked to a response and a code, and follows the same open, run
    ''' and close pattern as the rejection insert.
    ''' </summary>
    Public Function insert_infos_rspCommentaires(ByRef id_Rsp, ByRef code, ByRef commentaire)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim strsql As String = ""
        Dim dte As String = ""
        Dim fo As String = ""
        Dim typdossier As String = ""

        strsql = "INSERT INTO T_rspCommentaires ( Id_Rsp, code, commentaire ) SELECT ? AS Id_Rsp, ? AS code, ? AS commentaire; "

        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = strsql
        cmd.Parameters.AddWithValue("@Id_Rsp", id_Rsp)
        cmd.Parameters.AddWithValue("@code", Convert.ToString(code))
        cmd.Parameters.AddWithValue("@commentaire", Convert.ToString(commentaire))
        Try
            Connection.Open()
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            dr.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Derives an AMC status from the AMO and AMC treatment codes, then updates one T_InfosFacture
    ''' row. The amounts are added to the stored totals, so calling this twice for the same return
    ''' adds the payment twice.
    ''' </summary>
    Public Function Update_Facturation_Retours(ByRef IdFacture, ByRef dateComptable, ByRef typeRetour, ByRef traitementPartAMC, ByRef TraitementAMO, ByRef TraitementAMC, ByRef montantPaiementAMO, ByRef montantPaiementAMC)
        Dim ETC_ID_FK As Long = Val(Accueil.Zt_Option1.Text)
        Dim ipp As String = Accueil.Zt_Option2.Text

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"

        Dim strsql As String = ""

        Dim dte As String = ""
        Dim dateCompta As Date

        Dim statut As Byte = 0
        Dim statutAMC As String = ""

        ' Uses the same day-month-two-digit-year layout as dateExec. A value of zero or a
        ' non-numeric value leaves the accounting date Null.
        If Val(dateComptable) > 0 Then
            dateCompta = New Date(2000 + CInt(dateComptable.Substring(4, 2)), CInt(dateComptable.Substring(2, 2)), CInt(dateComptable.Substring(0, 2)))
            dte = "?"
        Else
            dte = "Null"
        End If

        ' statutAMC starts empty, and any combination that no case matches writes that empty value
        ' as the status. For example, AMO "R" with AMC "D" gives "E".
        Select Case TraitementAMO
            Case "R"
                'AMC à Code R (Réglement)
                ' AMC à Code D (Dépassement)
                ' AMC à Code A (acceptation par respect de délais)
                ' AMC à Code PD (acceptation par personne décédée)
                '  AMC  à Code RJ (Rejet)
                '  AMC à Code RP (Règlement partiel)
                '  AMC à Code autres 
                Select Case TraitementAMC
                    Case "R"
                        statutAMC = "R"
                    Case "P"
                        statutAMC = "P"
                    Case "D"
                        statutAMC = "E"
                    Case "A"
                        statutAMC = "R"
                    ' With no AMC code, the return type decides: "RJ" gives "R" and "RP" gives
                    ' "P". Any other type leaves the status empty.
                    Case ""
                        Select Case typeRetour
                            Case "RJ"
                                statutAMC = "R"
                            Case "RP"
                                statutAMC = "P"
                        End Select
                End Select


            ' After an AMO "D" code, every AMC code except "R" leads to "E".
            Case "D"
                'AMO à Code D (Dépassement)
                ' AMC  à Code R (Réglement)
                ' AMC  à Code P (Prise en charge exceptionnelle)
                ' AMC  à Code D (Dépassement)
                ' AMC à Code A (acceptation par respect de délais)
                Select Case TraitementAMC
                    Case "R"
                        statutAMC = "R"
                    Case "P"
                        statutAMC = "E"
                    Case "D"
                        statutAMC = "E"
                    Case "A"
                        statutAMC = "E"
                End Select

            Case "A"
                ' AMC  à Code R (Réglement)
                ' AMC  à Code P (Prise en charge exceptionnelle)
                ' AMC  à Code D (Dépassement)
                ' AMC à Code A (acceptation par respect de délais)
                Select Case TraitementAMC
                    Case "R"
                        statutAMC = "R"
                    Case "P"
                        statutAMC = "P"
                    Case "D"
                        statutAMC = "E"
                    Case "A"
                        statutAMC = "E"
                End Select

            ' An AMO "P" code keeps AMC "A" at "P", whereas the "D" and "A" AMO branches turn AMC
            ' "A" into "E".
            Case "P"
                'AMO à Code P (personne décédée)
                ' AMC à Code R (Réglement)
                ' AMC  à Code P (Prise en charge exceptionnelle)
                ' AMC à code D (dépassement)
                ' AMC à Code A (acceptation par respect de délais)
                Select Case TraitementAMC
                    Case "R"
                        statutAMC = "R"
                    Case "P"
                        statutAMC = "P"
                    Case "D"
                        statutAMC = "E"
                    Case "A"
                        statutAMC = "P"
                End Select
        End Select

        ' A partial status is raised to "E" when the AMC part treatment is "E". For example, AMO
        ' "A" with AMC "P" gives "P" from the mapping, and traitementPartAMC "E" then turns it
        ' into "E".
        Select Case statutAMC
            Case "P"
                If traitementPartAMC = "E" Then statutAMC = "E"
        End Select


        Dim cmd As OleDbCommand = Connection.CreateCommand
        ' Four statement shapes are used. When both codes are "A", only the status, return type
        ' and date change. A non-"A" AMC code adds the AMC amount and codes. A non-"A" AMO code
        ' adds the AMO amount and code.
        If TraitementAMO = "A" Then
            If TraitementAMC = "A" Then
                strsql = "UPDATE T_InfosFacture SET T_InfosFacture.Statut = ?, T_InfosFacture.typeRetour = ?, T_InfosFacture.dateComptable = " & dte & " WHERE (((T_InfosFacture.Info_Facture_ID)=?));"
            Else
                ' [MontantPayeAMC]+? increments the existing column instead of overwriting it.
                strsql = "UPDATE T_InfosFacture SET T_InfosFacture.Statut = ?, T_InfosFacture.typeRetour = ?, T_InfosFacture.MontantPayeAMC = [MontantPayeAMC]+?, T_InfosFacture.dateComptable = " & dte & ", T_InfosFacture.traitementPartAMC = ?, T_InfosFacture.traitementAMC = ? WHERE (((T_InfosFacture.Info_Facture_ID)=?));"
            End If
            ' These parameters follow the placeholder order of the statement chosen just above.
            cmd.Parameters.AddWithValue("@Statut", statutAMC)
            cmd.Parameters.AddWithValue("@typeRetour", Convert.ToString(typeRetour))
            ' These conditions repeat the test that chose the statement above. Changing one
            ' without the other misaligns the positional parameters.
            If TraitementAMC <> "A" Then cmd.Parameters.AddWithValue("@MontantPayeAMC", montantPaiementAMC)
            If dte = "?" Then cmd.Parameters.AddWithValue("@dateComptable", dateCompta)
            If TraitementAMC <> "A" Then
                cmd.Parameters.AddWithValue("@traitementPartAMC", Convert.ToString(traitementPartAMC))
                cmd.Parameters.AddWithValue("@traitementAMC", Convert.ToString(TraitementAMC))
            End If
            cmd.Parameters.AddWithValue("@IdFacture", IdFacture)
        Else
            If TraitementAMC = "A" Then
                ' AMO is processed here but AMC is "A", so only the AMO amount and AMO code are
                ' written, together with the part treatment.
                strsql = "UPDATE T_InfosFacture SET T_InfosFacture.Statut = ?, T_InfosFacture.typeRetour = ?, T_InfosFacture.MontantPayeAMO = [MontantPayeAMO]+?, T_InfosFacture.dateComptable = " & dte & ", T_InfosFacture.traitementPartAMC = ?, T_InfosFacture.traitementAMO = ? WHERE (((T_InfosFacture.Info_Facture_ID)=?));"
                cmd.Parameters.AddWithValue("@Statut", statutAMC)
                cmd.Parameters.AddWithValue("@typeRetour", Convert.ToString(typeRetour))
                cmd.Parameters.AddWithValue("@MontantPayeAMO", montantPaiementAMO)
                If dte = "?" Then cmd.Parameters.AddWithValue("@dateComptable", dateCompta)
                cmd.Parameters.AddWithValue("@traitementPartAMC", Convert.ToString(traitementPartAMC))
                cmd.Parameters.AddWithValue("@traitementAMO", Convert.ToString(TraitementAMO))
                cmd.Parameters.AddWithValue("@IdFacture", IdFacture)
            Else
                ' Both payers are processed here, so both amounts are accumulated and both
                ' treatment codes are stored.
                strsql = "UPDATE T_InfosFacture SET T_InfosFacture.Statut = ?, T_InfosFacture.typeRetour = ?, T_InfosFacture.MontantPayeAMO = [MontantPayeAMO]+?, T_InfosFacture.MontantPayeAMC = [MontantPayeAMC]+?, T_InfosFacture.dateComptable = " & dte & ", T_InfosFacture.traitementPartAMC = ?, T_InfosFacture.traitementAMO = ?, T_InfosFacture.traitementAMC = ? WHERE (((T_InfosFacture.Info_Facture_ID)=?));"
                cmd.Parameters.AddWithValue("@Statut", statutAMC)
                cmd.Parameters.AddWithValue("@typeRetour", Convert.ToString(typeRetour))
                cmd.Parameters.AddWithValue("@MontantPayeAMO", montantPaiementAMO)
                cmd.Parameters.AddWithValue("@MontantPayeAMC", montantPaiementAMC)
                If dte = "?" Then cmd.Parameters.AddWithValue("@dateComptable", dateCompta)
                cmd.Parameters.AddWithValue("@traitementPartAMC", Convert.ToString(traitementPartAMC))
                cmd.Parameters.AddWithValue("@traitementAMO", Convert.ToString(TraitementAMO))
                cmd.Parameters.AddWithValue("@traitementAMC", Convert.ToString(TraitementAMC))
                cmd.Parameters.AddWithValue("@IdFacture", IdFacture)
            End If
        End If
        cmd.CommandText = strsql
        Try
            Connection.Open()
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            dr.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            ' Unlike the inserts, a failure here shows no message box and is reported only through
            ' the False return.
            Connection.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Deletes every T_InfosTalneVex row matching both the folder id and the type. The field list is
    ''' Access syntax, and whole rows are removed. Returns True even when no row matches.
    ''' </summary>
    Public Function fsupprimerPJ(ByRef nudossier, ByRef typdossier)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strsql As String = "DELETE T_InfosTalneVex.idDossier, T_InfosTalneVex.typeDossier FROM T_InfosTalneVex WHERE (((T_InfosTalneVex.idDossier)=?) AND ((T_InfosTalneVex.typeDossier)=?));"
        Dim erreur As String = ""
        cmd = Connection.CreateCommand
        cmd.CommandText = strsql
        ' The folder id and type bind in this order to the two placeholders of the WHERE clause.
        cmd.Parameters.AddWithValue("@idDossier", nudossier)
        cmd.Parameters.AddWithValue("@typeDossier", Convert.ToString(typdossier))
        logs_prilavo("fsupprimerPJ - " & strsql)
        Try
            Connection.Open()
            dr = cmd.ExecuteReader
            dr.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            Connection.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Stores the supporting document selected in Facturer.Cb_AttestationAMC on every
    ''' T_AttestationAMC row whose ETC_ID_FK matches the number typed in Accueil.Zt_Option7.
    ''' </summary>
    Public Function Update_attestationAMC()
        'icAttAMCManuelle
        Dim ETC_ID_FK As Long = Val(Accueil.Zt_Option7.Text)
        Dim pJ As String = Facturer.Cb_AttestationAMC.SelectedValue
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strsql As String = ""

        strsql = "UPDATE T_AttestationAMC SET T_AttestationAMC.pieceJustifAMC = ? WHERE (((T_AttestationAMC.ETC_ID_FK)=?)); "

        logs_prilavo("Update_attestationAMC - " & strsql)
        Dim erreur As String = ""
        cmd = Connection.CreateCommand
        cmd.CommandText = strsql
        ' When nothing is selected, the If operator stores an empty text instead of passing
        ' Nothing.
        cmd.Parameters.AddWithValue("@pieceJustifAMC", If(pJ, ""))
        cmd.Parameters.AddWithValue("@ETC_ID_FK", ETC_ID_FK)
        Try
            Connection.Open()
            dr = cmd.ExecuteReader
            dr.Close()
            Connection.Close()
            logs_prilavo("Update_attestationAMC - Sortie OK")
            Return True
        Catch ex As Exception
            ' The user sees a fixed message rather than the exception text. The failure is also
            ' written to the log before False is returned.
            MsgBox("Erreur Activation Situation", MsgBoxStyle.Critical, "Activation")
            Connection.Close()
            logs_prilavo("Update_attestationAMC - Sortie Erreur")
            Return False
        End Try

    End Function

End Module
