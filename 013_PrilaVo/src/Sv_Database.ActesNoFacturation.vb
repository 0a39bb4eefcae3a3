' Reads and writes an Access database over OLE DB for the current case, whose file path comes from
' the Accueil.ZtSvDb text box and whose record keys come from other Accueil and creerParamPS text
' boxes. Each function rebuilds the connection string on the shared Connection, or on
' ConnectionBis for Get_noFacturation, runs one SQL statement and reports success as True or
' False. Get_ functions hand values back through ByRef parameters rather than the return value.
' Update_AllActes turns the forced acts into an XML file in the startup folder.
' Update_noFacturation writes a number that Get_noFacturation reads back.
Imports System.Data.OleDb
Imports System.Xml
Imports System.Text

Partial Module Sv_Database
#Region "Déclaration des variables Access"
#End Region
    Public Function Update_AllActes()
        ' The connection string is rebuilt on every call, so a change to the database path in
        ' ZtSvDb takes effect on the next call.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim Mysql_AllInterv As String = ""
        Dim InfosActe_ID As Long = 0
        Dim ActeNuligne As Long = 0
        ' Selects the acts of the current case (Id_Dossier from Zt_Option1 through Val, so
        ' non-numeric text becomes 0) that have Forcage set. The ORDER BY on nuLigne makes the
        ' noacte nodes follow line order.
        Mysql_AllInterv = "SELECT T_InfosActes.* FROM T_InfosActes WHERE (((T_InfosActes.Id_Dossier)=" & Val(Accueil.Zt_Option1.Text) & ") AND ((T_InfosActes.Forcage)=True)) ORDER BY T_InfosActes.nuLigne;"

        Dim myCommand = Connection.CreateCommand()
        myCommand.CommandText = Mysql_AllInterv
        Dim myReader1 As OleDbDataReader
        Connection.Open()

        ' Layout built here: a Classic_II root carrying a methode attribute, then a title, an
        ' empty resultat and an actes node that gets one noacte child per selected row.
        Dim objDoc = New XmlDocument()
        objDoc.AppendChild(objDoc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty))
        ' Create Child Element (Fils)
        Dim objRoot As XmlNode = objDoc.AppendChild(objDoc.CreateElement("Classic_II"))
        objRoot.Attributes.Append(objDoc.CreateAttribute("methode"))
        objRoot.Attributes("methode").Value = "modifieAllActe"
        ' Create Child Element (Fils)
        Dim objTitle As XmlNode = objRoot.AppendChild(objDoc.CreateElement("title"))
        objTitle.InnerText = "modifieAllActe"

        Dim objFacture As XmlNode
        Dim objActes As XmlNode
        ' Only actes is filled below; resultat stays an empty element in the saved file.
        objFacture = objRoot.AppendChild(objDoc.CreateElement("resultat"))
        objActes = objRoot.AppendChild(objDoc.CreateElement("actes"))

        Dim objfield As XmlNode
        Dim objvoLigne As XmlNode
        myReader1 = ExecuteReaderOrClose(myCommand)
        Do While myReader1.Read()
            Try
                InfosActe_ID = nzdbnull(myReader1("InfosActe_ID"), "0")
                ActeNuligne = nzdbnull(myReader1("nuligne"), "0")
                ' Each row becomes a noacte element with nuligne, CodeLPP, BaseRo and PartRo
                ' children, in that order.
                objvoLigne = objActes.AppendChild(objDoc.CreateElement("noacte"))
                objfield = objvoLigne.AppendChild(objDoc.CreateElement("nuligne"))
                objfield.InnerText = ActeNuligne
                objfield = objvoLigne.AppendChild(objDoc.CreateElement("CodeLPP"))
                objfield.InnerText = nzdbnull(myReader1("CodeLPP"), "")

                objfield = objvoLigne.AppendChild(objDoc.CreateElement("BaseRo"))
                ' The amounts pass through Val, so a null column, with 0 as the nzdbnull fallback,
                ' is written as 0.
                objfield.InnerText = Val(nzdbnull(myReader1("BaseRo"), 0))
                objfield = objvoLigne.AppendChild(objDoc.CreateElement("PartRo"))
                objfield.InnerText = Val(nzdbnull(myReader1("PartRo"), 0))

            Catch ex As Exception
                ' Any failure on a row closes the reader and the connection and returns False
                ' before the writer is created, so no XML file is produced for that call.
                Dim Ok_Bouton
                InfosActe_ID = 0
                myReader1.Close()
                Connection.Close()
                Ok_Bouton = False
                Return Ok_Bouton 'Une erreur s'est produite la méthode retourne False.
            End Try

        Loop

        ' The file is written only after every row was read, and it replaces any earlier file of
        ' the same name in the startup folder.
        Dim writer = New XmlTextWriter(Application.StartupPath + "\ws_response_modifieAllActe.xml", Encoding.UTF8)
        writer.Formatting = Formatting.Indented
        objDoc.Save(writer)


        writer.Close()
        myReader1.Close()
        Connection.Close()

        ' Returns True even when no row matched; the saved document then has an empty actes node.
        Dim MsgBox_Ok
        MsgBox_Ok = True
        Return MsgBox_Ok
    End Function
    'Supprimer un acte 
    Public Function Delete_Acte(ByVal id_Acte)
        ' Deletes the single T_InfosActes row whose InfosActe_ID equals id_Acte.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim Mysql_AllInterv As String = "DELETE T_InfosActes.InfosActe_ID FROM T_InfosActes WHERE (((T_InfosActes.InfosActe_ID)=?));"
        Dim msgbox As String = ""
        Dim myCommand = Connection.CreateCommand() 'Création d'un objet "Command" ce dernier continet nos requetes
        myCommand.CommandText = Mysql_AllInterv ' Appel de notre chaine SQL
        ' OLE DB binds ? placeholders by position, not by name, so this one value fills the only
        ' placeholder in the statement.
        myCommand.Parameters.AddWithValue("?", id_Acte)
        Try
            Connection.Open()
            Dim myReader As OleDbDataReader
            ' ExecuteReader is used only to run the DELETE. The affected row count is not checked,
            ' so an id that matches nothing still returns True.
            myReader = myCommand.ExecuteReader
            myReader.Close()
            Connection.Close()
            Dim MsgBox_Ok
            MsgBox_Ok = True
            Return MsgBox_Ok 'Accès à la base de données réussi
        Catch ex As Exception
            Connection.Close()
            Dim MsgBox_Ok
            MsgBox_Ok = False
            Return MsgBox_Ok 'L'accès à la base de données à désactivé certaines fonctionnalités liées à cette dernière.

        End Try

    End Function
    Public Function Delete_Allactes()
        ' Removes every act of the current case (Zt_Option1) whose TypeDossier equals the text in
        ' Zt_Option7.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        ' The case id is concatenated into the SQL after Val. The type is text and is bound
        ' through the placeholder, so quotes in it do not break the statement.
        Dim Mysql_AllInterv As String = "DELETE T_InfosActes.Id_Dossier, T_InfosActes.TypeDossier FROM T_InfosActes WHERE (((T_InfosActes.Id_Dossier)=" & Val(Accueil.Zt_Option1.Text) & " ) AND ((T_InfosActes.TypeDossier)=?));"
        Dim msgbox As String = ""
        Dim myCommand = Connection.CreateCommand() 'Création d'un objet "Command" ce dernier continet nos requetes
        myCommand.CommandText = Mysql_AllInterv ' Appel de notre chaine SQL
        myCommand.Parameters.AddWithValue("?", Accueil.Zt_Option7.Text)
        Try
            Connection.Open()
            Dim myReader As OleDbDataReader
            ' As in Delete_Acte, the number of deleted rows is not checked; zero matches still
            ' counts as success.
            myReader = myCommand.ExecuteReader
            myReader.Close()
            Connection.Close()
            Dim MsgBox_Ok
            MsgBox_Ok = True
            Return MsgBox_Ok 'Accès à la base de données réussi
        Catch ex As Exception
            Connection.Close()
            Dim MsgBox_Ok
            MsgBox_Ok = False
            Return MsgBox_Ok 'L'accès à la base de données à désactivé certaines fonctionnalités liées à cette dernière.

        End Try

    End Function

#Region "Lecture Access - Get"
    'Retourne les informations relatives au numéro de facturation
    Public Function Get_noFacturation(ByRef numIdentFact As String, Optional ByRef numAgrement As String = "", Optional ByRef topenvoyer As Boolean = False, Optional ByRef Zonemsg As String = "", Optional ByRef dernMajLots As String = "", Optional ByRef dernMajRSP As String = "")

        ' Logs the numeric ConnectionState before reuse; 1 is ConnectionState.Open.
        Tools.logs_prilavo("Etat Connection  - " & CInt(ConnectionBis.State))
        ' ConnectionBis is left open by a previous successful call, and ADO.NET refuses to change
        ' ConnectionString on an open connection, so it is closed first.
        If Val(ConnectionBis.State) = 1 Then ConnectionBis.Close()
        Tools.logs_prilavo("Chemin Connection  - " & Accueil.ZtSvDb.Text)
        ConnectionBis.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Tools.logs_prilavo("Lancement SQL")
        Dim Mysql_AllInterv As String = ""
        ' All parameters live in the single T_InfoParam row with Info_Param_ID 1; only the first
        ' row read is used.
        Mysql_AllInterv = "SELECT T_InfoParam.* FROM T_InfoParam WHERE (((T_InfoParam.Info_Param_ID)=1));"
        Tools.logs_prilavo("Get_noFacturation - " & Mysql_AllInterv)
        Dim myCommand = ConnectionBis.CreateCommand() 'Création d'un objet "Command" ce dernier continet nos requetes
        myCommand.CommandText = Mysql_AllInterv ' Appel de notre chaine SQL
        Dim myReader As OleDbDataReader  'Variable utiliser pour stocker les données retourner par une requete SQL
        ConnectionBis.Open()
        myReader = myCommand.ExecuteReader
        Do While myReader.Read()
            Try
                numIdentFact = nzdbnull(myReader("numIdentFact"), "0")
                Tools.logs_prilavo("Get_noFacturation 1 - noFacturation : " & numIdentFact)

                ' Update_noFacturation stores the number through Val, which drops a leading zero.
                ' A nine-digit number such as 012345678 is therefore read back as 12345678 and
                ' restored here; any other length is left as read.
                If Len(numIdentFact) = 8 Then
                    numIdentFact = "0" & numIdentFact
                End If

                Tools.logs_prilavo("Get_noFacturation 2 - noFacturation : " & numIdentFact)

                ' The remaining ByRef outputs are copied straight from the row; each Optional
                ' parameter lets callers ignore the values they do not need.
                numAgrement = nzdbnull(myReader("numAgrement"), "")
                topenvoyer = nzdbnull(myReader("InterdireEnvoiPJabs"), "")
                Zonemsg = nzdbnull(myReader("zoneMsg"), "")
                dernMajLots = nzdbnull(myReader("dernMajLots"), "")
                dernMajRSP = nzdbnull(myReader("dernMajRSP"), "")
                ' Only the reader is closed on success. ConnectionBis stays open until the check
                ' at the top of the next call closes it.
                Try
                    Tools.logs_prilavo("Get_noFacturation myReader.close")
                    myReader.Close()
                    Tools.logs_prilavo("Get_noFacturation Sortie myReader.close")
                Catch
                    Tools.logs_prilavo("Get_noFacturation myReader.close Err")
                End Try

                ' This inner Try only sets the return value and leaves, so success returns True
                ' even when closing the reader failed and was logged.
                Try
                    Get_noFacturation = True ' Accès à la base de données réussi
                    Exit Function
                Catch ex As Exception
                    Tools.logs_prilavo("Get_noFacturation Connection.close Err")
                    MsgBox(ex.Message)
                    Get_noFacturation = True
                    Exit Function
                End Try
            Catch ex As Exception
                MsgBox(ex.Message)
                numIdentFact = ""
                myReader.Close()
                ConnectionBis.Close()
                Get_noFacturation = False 'L'accès à la base de données à désactivé certaines fonctionnalités liées à cette dernière. 
                Exit Function
            End Try
        Loop
        ' Reached only when no row has Info_Param_ID 1.
        Get_noFacturation = False
    End Function
    ''' <summary>
    ''' Reads the modepcsc flag from the same parameter row as Get_noFacturation and returns it
    ''' through modePCSC. On an error the flag is forced to False and the function returns False.
    ''' </summary>
    Public Function Get_modePCSC(ByRef modePCSC) As Object
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim Mysql_AllInterv As String = ""
        Mysql_AllInterv = "SELECT T_InfoParam.* FROM T_InfoParam WHERE (((T_InfoParam.Info_Param_ID)=1));"
        Dim myCommand = Connection.CreateCommand() 'Création d'un objet "Command" ce dernier continet nos requetes
        myCommand.CommandText = Mysql_AllInterv ' Appel de notre chaine SQL
        Dim myReader As OleDbDataReader  'Variable utiliser pour stocker les données retourner par une requete SQL
        Connection.Open()
        myReader = ExecuteReaderOrClose(myCommand)
        Do While myReader.Read()
            Try
                ' The first row decides the result; the reader and connection are closed before
                ' leaving.
                modePCSC = nzdbnull(myReader("modepcsc"), False)
                myReader.Close()
                Connection.Close()
                Get_modePCSC = True ' Accès à la base de données réussi
                Exit Function
            Catch ex As Exception
                MsgBox(ex.Message)
                modePCSC = False
                myReader.Close()
                Connection.Close()
                Get_modePCSC = False 'L'accès à la base de données à désactivé certaines fonctionnalités liées à cette dernière. 
                Exit Function
            End Try
        Loop
        ' No parameter row: modePCSC is left as the caller passed it.
        Get_modePCSC = False 'L'accès à la base de données à désactivé certaines fonctionnalités liées à cette dernière.
    End Function

#End Region




#Region "Ecriture Access - Ecriture"
    'Mise à jour d'un numéro d'identification 
    Public Function Update_noFacturation()
        ' Both values come from the creerParamPS form. Val turns empty or non-numeric text into 0
        ' and drops leading zeros, for example "012345678" becomes 12345678.
        Dim noFacturation As String = creerParamPS.Tb_NoFacturation.Text
        Dim NoSituation As String = creerParamPS.Tb_NoSituation.Text
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        ' The numbers are concatenated into the SQL as plain numbers, so only the parameter row
        ' with id 1 is changed.
        Dim Mysql_AllInterv As String = "UPDATE T_InfoParam SET T_InfoParam.numIdentFact = " & Val(noFacturation) & ", T_InfoParam.Num_Situ = " & Val(NoSituation) & " WHERE (((T_InfoParam.Info_Param_ID)=1));"

        Dim msgbox As String = ""
        Dim myCommand = Connection.CreateCommand() 'Création d'un objet "Command" ce dernier continet nos requetes
        myCommand.CommandText = Mysql_AllInterv ' Appel de notre chaine SQL
        Try
            Connection.Open()
            Dim myReader As OleDbDataReader
            ' The UPDATE runs through ExecuteReader, and success means only that no exception
            ' occurred.
            myReader = myCommand.ExecuteReader
            myReader.Close()
            Connection.Close()
            Dim MsgBox_Ok
            MsgBox_Ok = True
            Return MsgBox_Ok 'Accès à la base de données réussi
        Catch ex As Exception
            Connection.Close()
            Dim MsgBox_Ok
            MsgBox_Ok = False
            Return MsgBox_Ok 'L'accès à la base de données à désactivé certaines fonctionnalités liées à cette dernière.

        End Try

    End Function
#End Region

    ''' <summary>
    ''' Loads the card row linked to Zt_Option3 and spreads its fields over the ByRef parameters. On
    ''' the first row it returns True; with no row or on an error it returns False after blanking
    ''' some outputs.
    ''' </summary>
    Public Function get_InfosCarte(ByRef Caisse_Gest_At_Ris, ByRef Caisse_Gest_At_1, ByRef Caisse_Gest_At_2, ByRef Caisse_Gest_NuAT_1, ByRef Caisse_Gest_NuAT_2, ByRef codeSrvAMOBenef, ByRef numMut, ByRef numAmc, ByRef CV_CC_DEB, ByRef CV_CC_FIN, ByRef CV_COD_ALD, ByRef CV_COD_SIT, ByRef dateDebSrvAMOBenef, ByRef dateFinSrvAMOBenef, ByRef CodeGest, ByRef Migrant)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim Mysql_AllInterv As String = ""
        Mysql_AllInterv = "SELECT T_InfosCarteVitale.* FROM T_InfosCarteVitale WHERE (((T_InfosCarteVitale.Info_ETC_ID_FK)=" & Val(Accueil.Zt_Option3.Text) & "));"
        Dim myCommand = Connection.CreateCommand() 'Création d'un objet "Command" ce dernier continet nos requetes
        myCommand.CommandText = Mysql_AllInterv ' Appel de notre chaine SQL
        Dim myReader As OleDbDataReader  'Variable utiliser pour stocker les données retourner par une requete SQL
        Connection.Open()
        myReader = ExecuteReaderOrClose(myCommand)
        Dim Caisse_Gest_At = ""
        Dim Caisse_Gest_At_D = ""
        Dim Caisse_Gest_At_U = ""
        Dim Caisse_Gest_At_R = ""
        Do While myReader.Read()
            Try
                ' The regime, fund and management-unit codes are kept locally so that they can
                ' stand in for a missing Info_CV_ORG_GE below.
                Caisse_Gest_At_R = nzdbnull(myReader("Info_CV_RGG_COD"), "")
                Caisse_Gest_At_D = nzdbnull(myReader("Info_CV_RTT_CAI"), "")
                Caisse_Gest_At_U = nzdbnull(myReader("Info_CV_RTT_UGE"), "")
                Caisse_Gest_At = Caisse_Gest_At_R & Caisse_Gest_At_D & Caisse_Gest_At_U
                ' This inner Try blanks the six organism and accident outputs together if any of
                ' these columns cannot be read, and reading then goes on.
                Try
                    Caisse_Gest_At_Ris = nzdbnull(myReader("Info_CV_ORG_GE"), "")
                    Caisse_Gest_At_1 = nzdbnull(myReader("Info_CV_ORG_GE1"), "")
                    Caisse_Gest_At_2 = nzdbnull(myReader("Info_CV_ORG_GE2"), "")
                    Caisse_Gest_NuAT_1 = nzdbnull(myReader("Info_CV_IDT_AT1"), "")
                    Caisse_Gest_NuAT_2 = nzdbnull(myReader("Info_CV_IDT_AT2"), "")
                    CodeGest = nzdbnull(myReader("Info_CV_COD_GES"), "")
                Catch ex As Exception
                    Caisse_Gest_At_Ris = ""
                    Caisse_Gest_At_1 = ""
                    Caisse_Gest_At_2 = ""
                    Caisse_Gest_NuAT_1 = ""
                    Caisse_Gest_NuAT_2 = ""
                    CodeGest = ""
                End Try

                ' Migrant is only ever set to True here, when the management code is 70 and the
                ' regime code reads as 1 (so "01" also counts). Otherwise the caller's value is
                ' kept.
                If Val(CodeGest) = 70 And Val(Caisse_Gest_At_R) = 1 Then
                    Migrant = True
                End If
                ' When no organism code is stored, the three local codes are joined in the order
                ' regime, fund, unit.
                If Caisse_Gest_At_Ris = "" Then
                    Caisse_Gest_At_Ris = Caisse_Gest_At_R & Caisse_Gest_At_D & Caisse_Gest_At_U
                End If
                codeSrvAMOBenef = nzdbnull(myReader("Info_CV_COD_SEB"), "0")
                ' The coverage dates get their own Try, so a failure on one of them yields an
                ' empty string without abandoning the row.
                Try
                    dateDebSrvAMOBenef = nzdbnull(myReader("Info_CV_DEB_SEB"), "")
                Catch ex As Exception
                    dateDebSrvAMOBenef = ""
                End Try
                Try
                    dateFinSrvAMOBenef = nzdbnull(myReader("Info_CV_FIN_SEB"), "")
                Catch ex As Exception
                    dateFinSrvAMOBenef = ""
                End Try
                numMut = nzdbnull(myReader("Info_CV_MUT_NUM"), "")
                numAmc = nzdbnull(myReader("Info_CV_CPL_NU2"), "")

                ' Today is built as a yyyymmdd string so that it compares numerically with the
                ' stored card dates through Val.
                Dim sYear As String = Format(Now.Year, "0000")
                Dim smonth As String = Format(Now.Month, "00")
                Dim sday As String = Format(Now.Day, "00")

                Dim saisieDateCarte = sYear + smonth + sday

                ' Nine coverage periods are stored in columns suffixed _1 to _9. A missing start
                ' or end is replaced by a far bound, so the period is open on that side. Both
                ' comparisons are strict, so a period that starts or ends today is not selected. A
                ' period is kept only when its situation code is above 0, and a later matching
                ' index overwrites an earlier one. If none match, the four CV_ outputs keep the
                ' caller's values.
                For i As Integer = 1 To 9
                    Dim datedebsaisiecarte As String = nzdbnull(myReader("Info_CV_CC_DEB_" & Trim(i)), "")
                    Dim datefinsaisiecarte As String = nzdbnull(myReader("Info_CV_CC_FIN_" & Trim(i)), "")
                    Dim CVCODALD As String = nzdbnull(myReader("Info_CV_COD_ALD_" & Trim(i)), "")
                    Dim CVCODSIT As String = nzdbnull(myReader("Info_CV_COD_SITU_" & Trim(i)), "")
                    If Val(datedebsaisiecarte) = 0 Then datedebsaisiecarte = "20000101"
                    If Val(datefinsaisiecarte) = 0 Then datefinsaisiecarte = "20990101"
                    If Val(datedebsaisiecarte) < Val(saisieDateCarte) And Val(datefinsaisiecarte) > Val(saisieDateCarte) And Val(CVCODSIT) > 0 Then
                        CV_CC_DEB = datedebsaisiecarte
                        CV_CC_FIN = datefinsaisiecarte
                        CV_COD_ALD = CVCODALD
                        CV_COD_SIT = CVCODSIT
                    End If
                Next
                ' Only the first matching card row is used.
                myReader.Close()
                Connection.Close()
                get_InfosCarte = True ' Accès à la base de données réussi
                Exit Function
            Catch ex As Exception
                Caisse_Gest_At_Ris = ""
                Caisse_Gest_At_1 = ""
                Caisse_Gest_At_2 = ""
                myReader.Close()
                Connection.Close()
                get_InfosCarte = False
                Exit Function
            End Try
        Loop
        ' No card row: the organism outputs and codeSrvAMOBenef are blanked and the function
        ' returns False.
        myReader.Close()
        Connection.Close()
        Caisse_Gest_At_Ris = ""
        Caisse_Gest_At_1 = ""
        Caisse_Gest_At_2 = ""
        codeSrvAMOBenef = ""
        get_InfosCarte = False
    End Function

End Module
