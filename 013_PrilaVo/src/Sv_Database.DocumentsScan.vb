' Loads and saves scan settings and checks whether a document record exists, using the Access
' database whose path is typed in Accueil.ZtSvDb. All three functions share the module-level
' Connection, so each one resets its connection string, opens it, and closes it on every return
' path before the next call. get_infos_Scan copies row 1 of T_InfoParam into the Scan form, and
' update_infos_Scan writes the same controls back to that row. The FSE, ORD and AUT groups each
' have five values, and both directions use the same colour codes 1, 2 and 3.
Imports System
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms
Imports PrilaVo.MyClassConvert

Partial Module Sv_Database

    ''' <summary>
    ''' Returns True if T_InfoTalneVex holds at least one row that matches the invoice number,
    ''' dossier id, dossier type code and nature, and False otherwise. No column of the matching row
    ''' is read.
    ''' </summary>
    Public Function Search_Document_TALNEVEX(ByRef idDossier, ByRef TypDossier, ByRef nfact, ByRef Statut, ByRef T_Document)
        ' This is reset on each call, so an edited path in Accueil.ZtSvDb applies to the next
        ' query without a restart.
        Connection.ConnectionString = _
        "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim Command As OleDbCommand
        Dim myReader As OleDbDataReader
        Dim Query As String

        Dim TypeD As String = ""

        ' Only "Lunettes" (giving O) and "Lentilles" (giving L) are mapped; any other value leaves
        ' TypeD empty, which matches only rows whose typeDossier is an empty string.
        Select Case TypDossier
            Case "Lunettes"
                TypeD = "O"
            Case "Lentilles"
                TypeD = "L"
        End Select
        Query = ""
        Query =
        "SELECT T_InfosTalneVex.InfosTalneVex_ID FROM T_InfosTalneVex WHERE (((T_InfosTalneVex.InfosTalneVex_NUMFAC)=?) " _
        & "AND ((T_InfosTalneVex.idDossier)=?)" _
        & " AND ((T_InfosTalneVex.typeDossier)=?) AND ((T_InfosTalneVex.InfosTalneVex_Nature)=?));"

        ' récupération des commandes SQL : objet Command    
        Command = Connection.CreateCommand()
        ' définition du texte de la commande
        Command.CommandText = Query
        ' OleDb binds "?" placeholders by position, not by name, so these four Add calls must stay
        ' in the same order as the conditions in Query. Val keeps the leading number, so "123abc"
        ' becomes 123, and Trim turns it into the string "123".
        Command.Parameters.AddWithValue("@NumFac", Trim(Val(nfact)))
        Command.Parameters.AddWithValue("@IdDossier", idDossier)
        Command.Parameters.AddWithValue("@TypeDossier", TypeD)
        ' Concatenating with "" turns a Nothing document value into an empty string rather than a
        ' null parameter.
        Command.Parameters.AddWithValue("@Nature", CStr("" & T_Document))
        ' Ouverture de la connexion 
        Connection.Open()
        ' utilisation d'un Reader pour parcourir les lignes du résultat
        myReader = Command.ExecuteReader()

        ' Tant que l'on peut lire une ligne suivante
        While myReader.Read()
            ' ici, on lit la ligne et on fait quelquechose avec

            Try
                ' The first row read is enough to prove the record exists, so the reader and
                ' connection are closed at once and True is returned.
                myReader.Close()
                Connection.Close()
                Return True
            Catch ex As Exception
                myReader.Close()
                Connection.Close()
                Return False
            End Try

        End While

        ' Reached only when the query returned no rows; close errors are ignored so that the
        ' result is still False.
        Try
            myReader.Close()
            Connection.Close()
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads the single settings row with Info_Param_ID = 1 and fills the Scan form's text boxes
    ''' and colour radio buttons. It returns True once the row is loaded, or False if the row is
    ''' missing or loading fails.
    ''' </summary>
    Public Function get_infos_Scan()
        Connection.ConnectionString = _
        "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim Command As OleDbCommand
        Dim myReader As OleDbDataReader
        Dim Query As String

        Query = ""

        Query =
        "SELECT T_InfoParam.* FROM T_InfoParam WHERE (((T_InfoParam.Info_Param_ID)=1));"

        ' récupération des commandes SQL : objet Command    
        Command = Connection.CreateCommand()
        ' définition du texte de la commande
        Command.CommandText = Query
        ' Ouverture de la connexion 
        Connection.Open()

        ' One variable holds the colour code for all three groups in turn; each group assigns it
        ' again before its Select Case reads it.
        Dim ClrTmp As Integer = 0

        ' utilisation d'un Reader pour parcourir les lignes du résultat
        myReader = Command.ExecuteReader()

        ' Tant que l'on peut lire une ligne suivante
        While myReader.Read()
            ' ici, on lit la ligne et on fait quelquechose avec

            Try
                ' Each column sits in its own Try, so a missing or unreadable column sets only
                ' that box to 0 and the other settings still load.
                Try
                    Scan.Zt_DPI_fs.Text = nzdbnull(myReader("DPI_FSE_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_DPI_fs.Text = 0
                End Try
                Try
                    Scan.Zt_Qual_fs.Text = nzdbnull(myReader("QUA_FSE_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Qual_fs.Text = 0
                End Try
                Try
                    Scan.Zt_Lumin_fs.Text = nzdbnull(myReader("LUM_FSE_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Lumin_fs.Text = 0
                End Try
                Try
                    Scan.Zt_Contrast_fs.Text = nzdbnull(myReader("CON_FSE_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Contrast_fs.Text = 0
                End Try
                Try
                    ClrTmp = nzdbnull(myReader("CLR_FSE_TALNEVEX"), 200)
                Catch ex As Exception
                    ClrTmp = 0
                End Try
                ' Code 1 selects NB, 2 selects GR and 3 selects CL. Any other value, including the
                ' 0 fallback, leaves the radio buttons as they already were.
                Select Case ClrTmp
                    Case 1
                        Scan.Rb_Fse_NB.Checked = True
                    Case 2
                        Scan.Rb_Fse_GR.Checked = True
                    Case 3
                        Scan.Rb_Fse_CL.Checked = True
                End Select

                Try
                    Scan.Zt_DPI_ORD.Text = nzdbnull(myReader("DPI_ORD_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_DPI_ORD.Text = 0
                End Try
                Try
                    Scan.Zt_Qual_ORD.Text = nzdbnull(myReader("QUA_ORD_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Qual_ORD.Text = 0
                End Try
                Try
                    Scan.Zt_Lumin_ORD.Text = nzdbnull(myReader("LUM_ORD_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Lumin_ORD.Text = 0
                End Try
                Try
                    Scan.Zt_Contrast_ORD.Text = nzdbnull(myReader("CON_ORD_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Contrast_ORD.Text = 0
                End Try
                Try
                    ClrTmp = nzdbnull(myReader("CLR_ORD_TALNEVEX"), 200)
                Catch ex As Exception
                    ClrTmp = 0
                End Try
                ' The same code mapping as the FSE group, applied to the ORD radio buttons.
                Select Case ClrTmp
                    Case 1
                        Scan.Rb_ORD_NB.Checked = True
                    Case 2
                        Scan.Rb_ORD_GR.Checked = True
                    Case 3
                        Scan.Rb_ORD_CL.Checked = True
                End Select

                Try
                    Scan.Zt_DPI_AUT.Text = nzdbnull(myReader("DPI_AUT_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_DPI_AUT.Text = 0
                End Try
                Try
                    Scan.Zt_Qual_AUT.Text = nzdbnull(myReader("QUA_AUT_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Qual_AUT.Text = 0
                End Try
                Try
                    Scan.Zt_Lumin_AUT.Text = nzdbnull(myReader("LUM_AUT_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Lumin_AUT.Text = 0
                End Try
                Try
                    Scan.Zt_Contrast_AUT.Text = nzdbnull(myReader("CON_AUT_TALNEVEX"), 200)
                Catch ex As Exception
                    Scan.Zt_Contrast_AUT.Text = 0
                End Try
                Try
                    ClrTmp = nzdbnull(myReader("CLR_AUT_TALNEVEX"), 200)
                Catch ex As Exception
                    ClrTmp = 0
                End Try
                ' The same code mapping again, for the AUT radio buttons.
                Select Case ClrTmp
                    Case 1
                        Scan.Rb_AUT_NB.Checked = True
                    Case 2
                        Scan.Rb_AUT_GR.Checked = True
                    Case 3
                        Scan.Rb_AUT_CL.Checked = True
                End Select


                ' Only the first row is used. The function returns here, so any later row with the
                ' same ID is never read.
                myReader.Close()
                Connection.Close()
                Return True
            Catch ex As Exception
                myReader.Close()
                Connection.Close()
                Return False
            End Try

        End While

        ' Reached only when no row has ID 1; the form controls are left untouched.
        Try
            myReader.Close()
            Connection.Close()
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Writes the Scan form's current values into row 1 of T_InfoParam, the same row get_infos_Scan
    ''' reads. It returns True on success; on failure it shows the error text and returns False.
    ''' </summary>
    Public Function update_infos_Scan()

        Connection.ConnectionString = _
        "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim Command As OleDbCommand
        Dim myReader As OleDbDataReader
        Dim Query, sqlinaire As String

        ' Each colour code stays 0 when none of its three radio buttons is checked, and that 0 is
        ' then saved.
        Dim DPI_FSE_TALNEVEX As Integer = 0
        Dim CLR_FSE_TALNEVEX As Integer = 0
        Dim QUA_FSE_TALNEVEX As Integer = 0
        Dim LUM_FSE_TALNEVEX As Integer = 0
        Dim CON_FSE_TALNEVEX As Integer = 0
        Dim DPI_ORD_TALNEVEX As Integer = 0
        Dim CLR_ORD_TALNEVEX As Integer = 0
        Dim QUA_ORD_TALNEVEX As Integer = 0
        Dim LUM_ORD_TALNEVEX As Integer = 0
        Dim CON_ORD_TALNEVEX As Integer = 0
        Dim DPI_AUT_TALNEVEX As Integer = 0
        Dim CLR_AUT_TALNEVEX As Integer = 0
        Dim QUA_AUT_TALNEVEX As Integer = 0
        Dim LUM_AUT_TALNEVEX As Integer = 0
        Dim CON_AUT_TALNEVEX As Integer = 0


        DPI_FSE_TALNEVEX = nz(Scan.Zt_DPI_fs.Text, 0)
        QUA_FSE_TALNEVEX = nz(Scan.Zt_Qual_fs.Text, 0)
        LUM_FSE_TALNEVEX = nz(Scan.Zt_Lumin_fs.Text, 0)
        CON_FSE_TALNEVEX = nz(Scan.Zt_Contrast_fs.Text, 0)
        ' The checks run in order NB, GR, CL, so if more than one were checked, the last one
        ' checked would win.
        If Scan.Rb_Fse_NB.Checked Then CLR_FSE_TALNEVEX = 1
        If Scan.Rb_Fse_GR.Checked Then CLR_FSE_TALNEVEX = 2
        If Scan.Rb_Fse_CL.Checked Then CLR_FSE_TALNEVEX = 3

        DPI_ORD_TALNEVEX = nz(Scan.Zt_DPI_ORD.Text, 0)
        QUA_ORD_TALNEVEX = nz(Scan.Zt_Qual_ORD.Text, 0)
        LUM_ORD_TALNEVEX = nz(Scan.Zt_Lumin_ORD.Text, 0)
        CON_ORD_TALNEVEX = nz(Scan.Zt_Contrast_ORD.Text, 0)
        If Scan.Rb_ORD_NB.Checked Then CLR_ORD_TALNEVEX = 1
        If Scan.Rb_ORD_GR.Checked Then CLR_ORD_TALNEVEX = 2
        If Scan.Rb_ORD_CL.Checked Then CLR_ORD_TALNEVEX = 3

        DPI_AUT_TALNEVEX = nz(Scan.Zt_DPI_AUT.Text, 0)
        QUA_AUT_TALNEVEX = nz(Scan.Zt_Qual_AUT.Text, 0)
        LUM_AUT_TALNEVEX = nz(Scan.Zt_Lumin_AUT.Text, 0)
        CON_AUT_TALNEVEX = nz(Scan.Zt_Contrast_AUT.Text, 0)
        If Scan.Rb_AUT_NB.Checked Then CLR_AUT_TALNEVEX = 1
        If Scan.Rb_AUT_GR.Checked Then CLR_AUT_TALNEVEX = 2
        If Scan.Rb_AUT_CL.Checked Then CLR_AUT_TALNEVEX = 3

        Query = ""

        ' The values are Integers, so they are inserted as bare numeric literals. Any change to a
        ' column name here must match the column names read in get_infos_Scan.
        Query =
            "UPDATE T_InfoParam SET T_InfoParam.DPI_FSE_TALNEVEX = " & DPI_FSE_TALNEVEX & ", T_InfoParam.CLR_FSE_TALNEVEX = " & CLR_FSE_TALNEVEX & ", " _
            & "T_InfoParam.QUA_FSE_TALNEVEX = " & QUA_FSE_TALNEVEX & ", T_InfoParam.LUM_FSE_TALNEVEX = " & LUM_FSE_TALNEVEX & ", " _
            & "T_InfoParam.CON_FSE_TALNEVEX = " & CON_FSE_TALNEVEX & ", T_InfoParam.DPI_ORD_TALNEVEX = " & DPI_ORD_TALNEVEX & ", " _
            & "T_InfoParam.CLR_ORD_TALNEVEX = " & CLR_ORD_TALNEVEX & ", T_InfoParam.QUA_ORD_TALNEVEX = " & QUA_ORD_TALNEVEX & ", " _
            & "T_InfoParam.LUM_ORD_TALNEVEX = " & LUM_ORD_TALNEVEX & ", T_InfoParam.CON_ORD_TALNEVEX = " & CON_ORD_TALNEVEX & ", " _
            & "T_InfoParam.DPI_AUT_TALNEVEX = " & DPI_AUT_TALNEVEX & ", T_InfoParam.CLR_AUT_TALNEVEX = " & CLR_AUT_TALNEVEX & ", " _
            & "T_InfoParam.QUA_AUT_TALNEVEX = " & QUA_AUT_TALNEVEX & ", T_InfoParam.LUM_AUT_TALNEVEX = " & LUM_AUT_TALNEVEX & ", " _
            & "T_InfoParam.CON_AUT_TALNEVEX = " & CON_AUT_TALNEVEX
        ' The WHERE clause limits the update to the one settings row; if row 1 does not exist, no
        ' row changes and True is still returned.
        Query &= " WHERE (((T_InfoParam.Info_Param_ID)=1));"

        sqlinaire = ""
        ' récupération des commandes SQL : objet Command    
        Command = Connection.CreateCommand()
        ' définition du texte de la commande
        Command.CommandText = Query

        Try
            ' Ouverture de la connexion 
            Connection.Open()
            ' ExecuteReader runs the UPDATE, and the empty reader is closed at once so the shared
            ' connection can be closed.
            myReader = Command.ExecuteReader()
            myReader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            ' Shows the database error to the user; the False result tells the caller that the
            ' save did not happen.
            MsgBox(ex.Message)
            Connection.Close()

            Return False
        End Try
    End Function

End Module
