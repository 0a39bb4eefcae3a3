' Writes lot numbers, invoice state and timestamps into an Access database, and looks up the ID of
' a stored payment response. The database path comes from the ZtSvDb text box on the Accueil form.
' Every function points the shared Connection at that file, builds a command with positional ?
' parameters, opens the connection, runs the command and closes it again. The update functions
' return True or False and show a message box when the command throws; the search returns its ID
' through a by-reference argument.
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Globalization
Partial Module Sv_Database

#Region "Mettre à jour les bordereaux"
    ''' <summary>
    ''' Updates one row of T_InfosBordereaux, chosen by IdBordereau, with the invoice state, the
    ''' state timestamp, a lot number and an address key.
    ''' </summary>
    Public Function Update_Bordereaux(ByVal IdBordereau, ByVal refLot, ByVal topDRE, ByVal idAdresse, ByVal etatFacture, ByVal dateHeureEtatFacture, ByVal dateLot)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim req As String
        Dim cmd1 As OleDbCommand
        Dim sql As String = ""
        Dim Result
        Dim dt1 As OleDbDataReader

        ' Only a value equal to True takes the first branch, which stores refLot in the DRE lot
        ' column; False, Nothing or any other value stores it in the FSE column instead.
        Select Case topDRE
            Case True
                ' etatFacture goes into the SQL text after Protected_Quote, so the command is left
                ' with exactly four ? placeholders.
                sql = "UPDATE T_InfosBordereaux SET T_InfosBordereaux.etatFacture = '" & Protected_Quote(etatFacture) & "', T_InfosBordereaux.dateHeureEtatFacture = ?, T_InfosBordereaux.Info_Bordereau_NumLot_DRE = ?, T_InfosBordereaux.Info_Adresse_ID_FK = ? WHERE (((T_InfosBordereaux.Info_Bordereau_ID)=?));"
            Case Else
                sql = "UPDATE T_InfosBordereaux SET T_InfosBordereaux.etatFacture = '" & Protected_Quote(etatFacture) & "', T_InfosBordereaux.dateHeureEtatFacture = ?, T_InfosBordereaux.Info_Bordereau_NumLot_FSE = ?, T_InfosBordereaux.Info_Adresse_ID_FK = ? WHERE (((T_InfosBordereaux.Info_Bordereau_ID)=?));"
        End Select
        logs_prilavo("Update_Bordereaux - " & sql)
        req = ""
        cmd1 = Connection.CreateCommand
        cmd1.CommandText = sql
        ' OleDb binds parameters by position, not by name, so these four calls must keep the order
        ' of the placeholders: timestamp, lot, address, ID. Swapping two calls writes values into
        ' the wrong columns. The timestamp is sent as text and left to Access to convert.
        cmd1.Parameters.AddWithValue("?", CStr(dateHeureEtatFacture))
        cmd1.Parameters.AddWithValue("?", CStr(refLot))
        cmd1.Parameters.AddWithValue("?", idAdresse)
        cmd1.Parameters.AddWithValue("?", IdBordereau)
        Try
            Connection.Open()
            ' The UPDATE runs through a reader that is closed at once. The affected row count is
            ' never checked, so an ID that matches no row still returns True.
            dt1 = cmd1.ExecuteReader()
            dt1.Close()
            Connection.Close()
            Result = True
        Catch ex As Exception
            Connection.Close()
            MsgBox("Erreur Activation Situation", MsgBoxStyle.Critical, "Activation")
            Result = False
        End Try
        Return Result
    End Function


    ''' <summary>
    ''' Copies the previous lot number into the _OLD column that belongs to topDRE, using the same
    ''' True/else rule as Update_Bordereaux.
    ''' </summary>
    Public Function Update_Bordereaux_ANCLOT(ByRef IdBordereau, ByRef topDRE, ByRef ancLot)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim req As String
        Dim cmd1 As OleDbCommand
        Dim sql As String = ""
        Dim Result
        Dim dt1 As OleDbDataReader

        Select Case topDRE
            Case True
                sql = "UPDATE T_InfosBordereaux SET T_InfosBordereaux.Info_Bordereau_NumLot_DRE_OLD = ? WHERE (((T_InfosBordereaux.Info_Bordereau_ID)=?));"
            Case Else
                sql = "UPDATE T_InfosBordereaux SET T_InfosBordereaux.Info_Bordereau_NumLot_FSE_OLD = ? WHERE (((T_InfosBordereaux.Info_Bordereau_ID)=?));"

        End Select
        req = ""
        cmd1 = Connection.CreateCommand
        cmd1.CommandText = sql
        ' Parameter order follows the placeholders: old lot first, then the row ID.
        cmd1.Parameters.AddWithValue("?", CStr(ancLot))
        cmd1.Parameters.AddWithValue("?", IdBordereau)
        Try
            Connection.Open()
            dt1 = cmd1.ExecuteReader()
            dt1.Close()
            Connection.Close()
            Result = True
        Catch ex As Exception
            Connection.Close()
            MsgBox("Erreur Mise à jour ancien numéro de Lot", MsgBoxStyle.Critical, "Activation")
            Result = False
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Stores the generation time in dernMajLots of the T_InfoParam row whose ID is 1. The result
    ''' is returned by assigning to the function name.
    ''' </summary>
    Function Update_dernMalExtraireLots(ByRef dateHeureGeneration)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim req As String
        Dim cmd As OleDbCommand
        Dim sql As String = ""
        sql = "UPDATE T_InfoParam SET T_InfoParam.dernMajLots = ? WHERE (((T_InfoParam.Info_Param_ID)=1));"
        req = ""
        cmd = Connection.CreateCommand
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("?", CStr(dateHeureGeneration))
        Try
            Connection.Open()
            Dim dt As OleDbDataReader = cmd.ExecuteReader()
            dt.Close()
            Connection.Close()
            Update_dernMalExtraireLots = True
        Catch ex As Exception
            Connection.Close()
            MsgBox("Erreur Activation Situation", MsgBoxStyle.Critical, "Activation")
            Update_dernMalExtraireLots = False
        End Try
    End Function


    ''' <summary>
    ''' Same pattern as Update_dernMalExtraireLots, but it writes the dernMajRSP column of the same
    ''' row.
    ''' </summary>
    Function Update_dernMalExtraireRsps(ByRef dateHeureGeneration)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim req As String
        Dim cmd As OleDbCommand
        Dim sql As String = ""
        sql = "UPDATE T_InfoParam SET T_InfoParam.dernMajRSP = ? WHERE (((T_InfoParam.Info_Param_ID)=1));"
        req = ""
        cmd = Connection.CreateCommand
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("?", CStr(dateHeureGeneration))
        Try
            Connection.Open()
            Dim dt As OleDbDataReader = cmd.ExecuteReader()
            dt.Close()
            Connection.Close()
            Update_dernMalExtraireRsps = True
        Catch ex As Exception
            Connection.Close()
            MsgBox("Erreur Activation Situation", MsgBoxStyle.Critical, "Activation")
            Update_dernMalExtraireRsps = False
        End Try
    End Function

#End Region

#Region "Rechercher les ID des réponses paiements enregistrés"

    ''' <summary>
    ''' Searches for a payment response matching five fields; on a match id_Rsp receives its ID and
    ''' the function returns True, otherwise id_Rsp is 0 and it returns False.
    ''' </summary>
    Public Function Search_Infos_rspPaiements(ByRef nomFic, ByRef dateComptable, ByRef numFacture, ByRef typeRetour, ByRef totalAutrePaiement, ByRef id_Rsp)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim sql As String = ""
        Dim req As String = ""
        Dim dateAnalyse As String
        Dim numfacbis As String = ""
        Dim cmd As OleDbCommand
        Dim dt1 As OleDbDataReader
        ' An empty or non-numeric date gives Val = 0, which ends the search before the database is
        ' touched.
        If Val(dateComptable) = 0 Then
            id_Rsp = 0
            Return False
        End If
        ' The date is read as ddMMyy and rebuilt as MM/dd/20yy; for example, "150324" becomes
        ' "03/15/2024". A value shorter than six characters makes Substring throw.
        dateAnalyse = dateComptable.Substring(2, 2) & "/" & dateComptable.Substring(0, 2) & "/20" & dateComptable.Substring(4, 2)
        Dim dateFic As DateTime
        Dim totalAutre As Double
        ' An impossible date such as "02/30/2024" fails here. The amount is parsed with the
        ' invariant culture and NumberStyles.Float, so "12.5" is accepted but "12,5" is rejected.
        If Not DateTime.TryParseExact(dateAnalyse, "MM/dd/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, dateFic) _
            OrElse Not Double.TryParse(CStr(totalAutrePaiement), NumberStyles.Float, CultureInfo.InvariantCulture, totalAutre) Then
            id_Rsp = 0
            Return False
        End If
        ' Val drops leading zeros ("00123" becomes "123"). A zero or non-numeric invoice number
        ' becomes "", so only rows with an empty numFacture can match.
        If Val(numFacture) > 0 Then numfacbis = Trim(Val(numFacture)) Else numfacbis = ""
        sql = "SELECT T_rspPaiements.ID FROM T_rspPaiements WHERE (((T_rspPaiements.nomFic)=?) AND ((T_rspPaiements.dateFic)=?) AND ((T_rspPaiements.numFacture)=?) AND ((T_rspPaiements.typeRetour)=?) AND ((T_rspPaiements.totalAutrePaiement)=?));"
        cmd = Connection.CreateCommand
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("?", CStr(nomFic))
        ' Typed parameters make the date and the amount compare as Date and Double, not as text.
        cmd.Parameters.Add("?", OleDbType.Date).Value = dateFic
        cmd.Parameters.AddWithValue("?", numfacbis)
        cmd.Parameters.AddWithValue("?", CStr(typeRetour))
        cmd.Parameters.Add("?", OleDbType.Double).Value = totalAutre
        ' If Open or ExecuteReader fails, the connection is closed and the exception still reaches
        ' the caller.
        Connection.Open()
        dt1 = ExecuteReaderOrClose(cmd)
        ' Only the first matching row is used. If its ID cannot be read or converted, the Catch
        ' returns 0 and False.
        While dt1.Read
            Try
                id_Rsp = dt1("ID")
                Connection.Close()
                dt1.Close()
                Return True
            Catch
                id_Rsp = 0
                dt1.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' No row matched.
        id_Rsp = 0
        dt1.Close()
        Connection.Close()
        Return False
    End Function

#End Region


End Module
