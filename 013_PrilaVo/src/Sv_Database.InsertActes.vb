' Writes the details of one act row in the Access table T_InfosActes. The values come either from
' the ModifierActe form or from arguments passed in by the caller. Each public function first
' points the module's shared Connection at the database path typed in Accueil.ZtSvDb. It then
' builds a single INSERT or UPDATE statement as text, runs it and closes the connection again. An
' Id_Acte of 0 inserts a new row, and any other value updates the row whose InfosActe_ID equals
' it. Text values pass through EchapperSql before going between quotes, and both functions return
' True or False after showing any error in a message box.
Imports System.Data.OleDb
Imports Microsoft.Reporting.WinForms

Partial Module Sv_Database


#Region "GESTION DES ACTES DANS INFOS ACTES"

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal: l'acte becomes
    ''' l''acte. Convert.ToString turns Nothing into an empty string, so a null value yields an
    ''' empty literal.
    ''' </summary>
    Private Function EchapperSql(ByVal Valeur As Object) As String
        Return Replace(Convert.ToString(Valeur), "'", "''")
    End Function

    Public Function Insert_InfosActes(ByRef Id_Acte) As Object
        ' The connection string is rebuilt on every call, so the path in Accueil.ZtSvDb must be
        ' filled in before saving. It can only be changed while the connection is closed, which is
        ' why each path below ends with Close.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"


        Dim sSQL As String
        Dim dDate, dDateDeb, dDateFin As String
        Dim dt As DateTime
        sSQL = ""
        dDate = ""
        dt = Convert.ToDateTime(ModifierActe.Dt_Accord.Value)
        ' Access reads a #...# date literal as month/day/year, so the date is assembled by hand in
        ' that order instead of relying on the current culture. Month 3 and day 5 give 03/05
        ' followed by the four-digit year.
        dDate = Format(dt.Month, "00") + "/" + Format(dt.Day, "00") + "/" + Format(dt.Year, "0000")

        dt = Convert.ToDateTime(ModifierActe.Dt_DebutLocation.Value)
        dDateDeb = Format(dt.Month, "00") + "/" + Format(dt.Day, "00") + "/" + Format(dt.Year, "0000")

        dt = Convert.ToDateTime(ModifierActe.Dt_FinLocation.Value)
        dDateFin = Format(dt.Month, "00") + "/" + Format(dt.Day, "00") + "/" + Format(dt.Year, "0000")

        ' Id_Acte is untyped and passed ByRef but never assigned here. A value of 0 means the act
        ' has no row yet.
        If Id_Acte = 0 Then
            ' INSERT ... SELECT matches values to the thirty listed columns by position, not by
            ' the AS names. So an alias such as typeCodeActe still lands in typeNomenclature, and
            ' adding a column means adding its value at the same place in the SELECT list below.
            sSQL = "INSERT INTO T_InfosActes ( Id_Dossier, nuLigne, TypeDossier, CodeLPP, CodeActe, TypePrestation, TauxExo, BaseRo, PartRo, Coefficient, QualificatifDepense, JustificationExoneration, ALD, Forcage, IdExecutant, groupeFonctionnelGeneral, groupeFonctionnelDetaille, typeNomenclature, ForcageEP, ForcageEX, accordEP, dateEP, identEP, ForcageJU, typePrestaLPP, datedebutLocation, datefinLocation, idFormuleAMC, idParam, valeur)"
            ' Numeric ids go through Val, which reads leading digits and gives 0 for empty or
            ' non-numeric text, so the statement never holds a blank number.
            sSQL = sSQL + "SELECT " & Val(Accueil.Zt_Option1.Text) & " AS id_Dossier, " & Val(Accueil.Zt_Option2.Text) & " AS nuLigne, '" & EchapperSql(Accueil.Zt_Option7.Text) & "' AS TypeDossier, '" & EchapperSql(Tools.nz(ModifierActe.Tb_CodeLPP.Text, "")) & "' AS CodeLPP, '" & EchapperSql(Tools.nz(ModifierActe.Tb_CodeActe.Text, "")) & "' AS CodeActe, '" & EchapperSql(Tools.nz(ModifierActe.Cb_TypePrestation.Text, "")) & "' AS TypePrestation, "
            ' A comma is read as the decimal point and written back as a point, so "12,04" gives
            ' 12.04 whatever the culture. "12abc" gives 12 and an empty box gives 0.
            sSQL = sSQL & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_TauxExoneration.Text, 0), ",", ".")) & " AS TauxExo, " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_BaseRO.Text, 0), ",", ".")) & " AS BaseRo, " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_PartRO.Text, 0), ",", ".")) & " AS PartRo, " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_Coefficient.Text, 0), ",", ".")) & " AS Coefficient, '" & EchapperSql(Tools.nz(ModifierActe.Cb_QualificatifDepense.SelectedValue, "")) & "' AS QualificatifDepense, '" & EchapperSql(Tools.nz(ModifierActe.Cb_CodeJustification.SelectedValue, "")) & "' AS JustificationExoneration, "
            ' A Boolean joined to a string becomes True or False, which Access SQL accepts as a
            ' boolean literal.
            sSQL = sSQL & ModifierActe.Chb_ALD.Checked & " AS ALD, " & ModifierActe.Chb_Forcage.Checked & " AS Forcage, " & Val(ModifierActe.Cb_Executant.SelectedValue) & " AS idExecutant, " & Val(ModifierActe.Cb_GroupeGeneral.SelectedValue) & " AS groupeFonctionnelGeneral, " & Val(ModifierActe.Cb_GroupeDetail.SelectedValue) & " AS groupeFonctionnelDetaille, '" & EchapperSql(Tools.nz(ModifierActe.Cb_TypeCodeActe.Text, "")) & "' AS typeCodeActe, "
            sSQL = sSQL & ModifierActe.Chb_ForceEP.Checked & " AS Chb_ForcageEP, " & ModifierActe.Chb_ForceEX.Checked & " AS Chb_ForcageEX, " & Val(ModifierActe.Cb_accordEP.SelectedValue) & " AS accordEP, #" & dDate & "#  AS dateEP, '" & EchapperSql(ModifierActe.Tb_NoAccord.Text) & "'  AS identEP, " & ModifierActe.Chb_ForceJU.Checked & " AS ForcageJU, '" & EchapperSql(ModifierActe.Cb_TypePrestaLPP.SelectedValue) & "' AS Cb_TypePrestaLPP, #" & dDateDeb & "#  AS debLoc, #" & dDateFin & "#  AS finLoc, "
            sSQL = sSQL + "'" & EchapperSql(ModifierActe.Tb_idFormule.Text) & "' AS idFormuleAMC, " & Val(Tools.nz(ModifierActe.Tb_idParam.Text, 0)) & " AS idParam, " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_valeur.Text, 0), ",", ".")) & " AS valeur; "
        Else
            ' In the update, the two combo values are read inside Try blocks. If reading
            ' SelectedValue fails, the column is written as an empty string and the update goes
            ' on.
            Dim Justification As String = ""
            Try
                Justification = Tools.nz(ModifierActe.Cb_CodeJustification.SelectedValue, "")
            Catch ex As Exception
                Justification = ""
            End Try
            Dim Qualification As String = ""
            Try
                Qualification = Tools.nz(ModifierActe.Cb_QualificatifDepense.SelectedValue, "")
            Catch ex As Exception
                Qualification = ""
            End Try
            ' The update rewrites every form-driven column with the same conversions as the
            ' insert, but leaves Id_Dossier, nuLigne and TypeDossier as they are.
            sSQL = "UPDATE T_InfosActes SET T_InfosActes.CodeLPP = '" & EchapperSql(Tools.nz(ModifierActe.Tb_CodeLPP.Text, "")) & "', T_InfosActes.CodeActe = '" & EchapperSql(Tools.nz(ModifierActe.Tb_CodeActe.Text, "")) & "', T_InfosActes.TypePrestation = '" & EchapperSql(Tools.nz(ModifierActe.Cb_TypePrestation.Text, "")) & "', T_InfosActes.TauxExo = " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_TauxExoneration.Text, 0), ",", ".")) & ", T_InfosActes.BaseRo = " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_BaseRO.Text, 0), ",", ".")) & ", T_InfosActes.PartRo = " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_PartRO.Text, 0), ",", ".")) & ", T_InfosActes.Coefficient = " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_Coefficient.Text, 0), ",", ".")) & ", T_InfosActes.QualificatifDepense = '" & EchapperSql(Qualification) & "', T_InfosActes.JustificationExoneration = '" & EchapperSql(Justification) & "', T_InfosActes.ALD =" & ModifierActe.Chb_ALD.Checked & ", T_InfosActes.Forcage = " & ModifierActe.Chb_Forcage.Checked & ", T_InfosActes.IdExecutant = " & Val(ModifierActe.Cb_Executant.SelectedValue) & ", T_InfosActes.groupeFonctionnelGeneral = " & Val(ModifierActe.Cb_GroupeGeneral.SelectedValue) & ", T_InfosActes.groupeFonctionnelDetaille = " & Val(ModifierActe.Cb_GroupeDetail.SelectedValue) & " , T_InfosActes.typeNomenclature = '" & EchapperSql(Tools.nz(ModifierActe.Cb_TypeCodeActe.Text, "")) & "', "
            sSQL = sSQL + "T_InfosActes.ForcageEP = " & ModifierActe.Chb_ForceEP.Checked & ", T_InfosActes.ForcageEX = " & ModifierActe.Chb_ForceEX.Checked & ", T_InfosActes.accordEP = " & Val(ModifierActe.Cb_accordEP.SelectedValue) & ", T_InfosActes.dateEP = #" & dDate & "#, T_InfosActes.identEP = '" & EchapperSql(ModifierActe.Tb_NoAccord.Text) & "', T_InfosActes.ForcageJU = " & ModifierActe.Chb_ForceJU.Checked & ", T_InfosActes.typePrestaLPP ='" & EchapperSql(ModifierActe.Cb_TypePrestaLPP.SelectedValue) & "', "
            sSQL = sSQL + "T_InfosActes.datedebutLocation = #" & dDateDeb & "#, T_InfosActes.datefinLocation = #" & dDateFin & "#, "
            sSQL = sSQL + "T_InfosActes.idFormuleAMC = '" & EchapperSql(ModifierActe.Tb_idFormule.Text) & "', T_InfosActes.idParam = " & Val(Tools.nz(ModifierActe.Tb_idParam.Text, 0)) & ",  T_InfosActes.valeur = " & Sql_Nombre(Replace(Tools.nz(ModifierActe.Tb_valeur.Text, 0), ",", ".")) & " "
            ' Only the row whose InfosActe_ID equals Id_Acte changes. If none matches, the
            ' statement still succeeds and nothing is written.
            sSQL = sSQL + "WHERE (((T_InfosActes.InfosActe_ID)=" & Id_Acte & "));"
        End If

        Dim cmd As OleDbCommand
        cmd = Connection.CreateCommand
        cmd.CommandText = sSQL
        Try
            Connection.Open()
            ' ExecuteReader runs the statement. The reader returned for an INSERT or UPDATE holds
            ' no rows and is closed at once so the connection can be closed.
            Dim r As OleDbDataReader = cmd.ExecuteReader()
            r.Close()
            Connection.Close()
            Insert_InfosActes = True
        Catch e As Exception
            MsgBox(e.Message)
            Connection.Close()
            Insert_InfosActes = False
        End Try

    End Function

    ''' <summary>
    ''' Saves only the formula id, parameter id and value of an act, for callers that supply them
    ''' directly instead of through the form. nuligne is placed in the SQL unquoted, so it has to be
    ''' numeric text for the statement to parse.
    ''' </summary>
    Public Function Insert_InfosActes_STS(ByRef Id_Acte, ByRef nuligne, ByRef idFormuleAMC, ByRef idParam, ByRef valeur) As Object
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"


        Dim sSQL As String = ""
        Dim dDate As String = ""
        sSQL = ""
        dDate = ""

        If Id_Acte = 0 Then
            sSQL = "INSERT INTO T_InfosActes ( Id_Dossier, nuLigne, TypeDossier, idFormuleAMC, idParam, valeur)"
            ' The new row takes its folder id from Accueil.Zt_Option1 and its type from
            ' Accueil.Zt_Option2. The other columns are not set by this statement.
            sSQL = sSQL + "SELECT " & Val(Accueil.Zt_Option1.Text) & " AS id_Dossier, " & nuligne & " AS nuLigne, '" & EchapperSql(Accueil.Zt_Option2.Text) & "' AS TypeDossier, '" & EchapperSql(idFormuleAMC) & "' AS idFormuleAMC, " & Val(Tools.nz(idParam, 0)) & " AS idParam, " & Sql_Nombre(Tools.nz(valeur, 0)) & " AS valeur; "
        Else

            ' Unlike the form path, no comma is swapped for a point here, so valeur reaches
            ' Sql_Nombre exactly as the caller passes it. Tools.nz is given 0 as the fallback for
            ' both idParam and valeur.
            sSQL = "UPDATE T_InfosActes SET T_InfosActes.idFormuleAMC = '" & EchapperSql(idFormuleAMC) & "', T_InfosActes.idParam = " & Val(Tools.nz(idParam, 0)) & ",  T_InfosActes.valeur = " & Sql_Nombre(Tools.nz(valeur, 0)) & " "
            sSQL = sSQL + "WHERE (((T_InfosActes.InfosActe_ID)=" & Id_Acte & "));"
        End If

        Dim cmd As OleDbCommand
        cmd = Connection.CreateCommand
        cmd.CommandText = sSQL
        Try
            Connection.Open()
            Dim r As OleDbDataReader = cmd.ExecuteReader()
            r.Close()
            Connection.Close()
            Insert_InfosActes_STS = True
        Catch e As Exception
            MsgBox(e.Message)
            Connection.Close()
            Insert_InfosActes_STS = False
        End Try

    End Function
#End Region

End Module
