' Loads one act record from an Access database through the ACE OLEDB provider into the controls of
' the ModifierActe form, and returns its id. The row is chosen by folder id, line number and
' folder type, read from text boxes on the Accueil form. The shared Connection is opened here and
' closed again on every exit path. Only the first matching row is used. The function returns 0
' when no row matches or when filling a control throws.
Partial Module Sv_Database

    Public Function Fill_infosActes()
        ' The shared Connection must be closed when this runs, because its ConnectionString is
        ' replaced on every call with the database path typed in Accueil.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim SQL As String = ""
        Dim Cmd As OleDb.OleDbCommand
        Dim Reader As OleDb.OleDbDataReader
        Dim Id As Long = 0
        ' Val turns the option texts into numbers, so "12abc" gives 12 and empty text gives 0.
        ' TypeDossier goes through the single ? placeholder, which OLE DB fills by position from
        ' the parameter added below.
        SQL = "SELECT T_InfosActes.* " _
            & "FROM T_InfosActes " _
            & "WHERE (((T_InfosActes.Id_Dossier)=" & Val(Accueil.Zt_Option1.Text) & ") AND ((T_InfosActes.nuLigne)=" & Val(Accueil.Zt_Option2.Text) & ") AND ((T_InfosActes.TypeDossier)=?));"
        Cmd = Connection.CreateCommand
        Cmd.CommandText = SQL
        Cmd.Parameters.AddWithValue("TypeDossier", Accueil.Zt_Option7.Text)
        Connection.Open()
        Reader = ExecuteReaderOrClose(Cmd)
        ' The loop body returns in both branches, so only the first row is ever read.
        While Reader.Read
            Try
                Id = nzdbnull(Reader.Item("InfosActe_ID"), "0")
                ModifierActe.Tb_IdActe.Text = Id
                ModifierActe.Tb_CodeActe.Text = nzdbnull(Reader.Item("CodeActe"), "")
                ModifierActe.Tb_CodeLPP.Text = nzdbnull(Reader.Item("CodeLPP"), "")
                ModifierActe.Cb_TypePrestation.Text = nzdbnull(Reader.Item("TypePrestation"), "")
                ModifierActe.Tb_TauxExoneration.Text = nzdbnull(Reader.Item("TauxExo"), 0)
                ' Val only accepts a dot as the decimal separator, so the comma is swapped first:
                ' "12,5" becomes "12.5" and yields 12.5, whereas Val("12,5") would stop at 12.
                ModifierActe.Tb_BaseRO.Text = Val(Replace(nzdbnull(Reader.Item("BaseRo"), 0), ",", "."))
                ModifierActe.Tb_PartRO.Text = Val(Replace(nzdbnull(Reader.Item("PartRo"), 0), ",", "."))
                ' A null coefficient falls back to 100.
                ModifierActe.Tb_Coefficient.Text = Val(Replace(nzdbnull(Reader.Item("Coefficient"), 100), ",", "."))
                ModifierActe.Cb_QualificatifDepense.SelectedValue = nzdbnull(Reader.Item("QualificatifDepense"), "")
                ModifierActe.Cb_CodeJustification.SelectedValue = nzdbnull(Reader.Item("JustificationExoneration"), "")
                ModifierActe.Chb_Forcage.Checked = nzdbnull(Reader.Item("Forcage"), 0)
                ModifierActe.Chb_ALD.Checked = nzdbnull(Reader.Item("ALD"), 0)
                ModifierActe.Cb_Executant.SelectedValue = nzdbnull(Reader.Item("IdExecutant"), "0")
                ModifierActe.Cb_TypeCodeActe.Text = nzdbnull(Reader.Item("typeNomenclature"), "LPP")
                ModifierActe.Cb_GroupeGeneral.SelectedValue = nzdbnull(Reader.Item("groupeFonctionnelGeneral"), "0")
                ModifierActe.Cb_GroupeDetail.SelectedValue = nzdbnull(Reader.Item("groupeFonctionnelDetaille"), "0")
                'Ep et exo
                ModifierActe.Cb_accordEP.SelectedValue = nzdbnull(Reader.Item("accordEP"), "0")
                ' A null agreement date shows the current time, while the rental dates below fall
                ' back to a fixed date instead.
                ModifierActe.Dt_Accord.Value = nzdbnull(Reader.Item("dateEP"), Now())
                ModifierActe.Chb_ForceEP.Checked = nzdbnull(Reader.Item("ForcageEP"), False)
                ModifierActe.Tb_NoAccord.Text = nzdbnull(Reader.Item("identEP"), "")
                ModifierActe.Chb_ForceEX.Checked = nzdbnull(Reader.Item("ForcageEx"), False)
                ModifierActe.Chb_ForceJU.Checked = nzdbnull(Reader.Item("ForcageJU"), False)
                'location
                ModifierActe.Cb_TypePrestaLPP.SelectedValue = nzdbnull(Reader.Item("typePrestaLPP"), "A")
                ModifierActe.Dt_DebutLocation.Value = nzdbnull(Reader.Item("datedebutLocation"), #1/1/2000#)
                ModifierActe.Dt_FinLocation.Value = nzdbnull(Reader.Item("datefinLocation"), #1/1/2000#)
                'Nouvelle LPP
                ModifierActe.Tb_idFormule.Text = nzdbnull(Reader.Item("idFormuleAMC"), "")
                ModifierActe.Tb_idParam.Text = nzdbnull(Reader.Item("idParam"), 0)
                ModifierActe.Tb_valeur.Text = nzdbnull(Reader.Item("valeur"), 0)
                Reader.Close()
                Connection.Close()
                Return Id
            Catch
                Id = 0
                ModifierActe.Tb_IdActe.Text = 0
                Reader.Close()
                Connection.Close()
                Return Id
            End Try
        End While
        ' This is reached only when no row matched, and then the form is left untouched.
        Reader.Close()
        Connection.Close()
        Return 0
    End Function


End Module
