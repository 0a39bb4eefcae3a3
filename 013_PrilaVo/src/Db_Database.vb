' Reads and updates an Access database through OLE DB for a billing screen. It covers product
' codes and their price caps, the shop's postal code and parameters, insurance contracts and
' insurers, prescribers, invoice numbering, the Sesam_Vitale row of the current dossier, and the
' payment lines of [Bordereau Mutuelle]. Every method first points Sv_Database.Connection at the
' database path typed in Accueil.ZtWrkDb, then opens Connection or a private OleDbConnection, runs
' one statement and closes the connection before it returns. Most lookups read only the first row,
' return True when a row was read and pass their results back through ByRef arguments. Many
' methods take their keys from form controls (Accueil, Facturer, ModifierActe), so those forms
' must be filled before the methods are called.
Imports System.Data.OleDb

Module Db_Database
    ''' <summary>
    ''' Finds the code and price cap of a product code for the current patient. The postal code from
    ''' get_infos_Bareme picks a zone, and the text in Accueil.Zt_Option11 gives the reference date.
    ''' The row must match the code, the zone, the nomenclature type, the reference date and the
    ''' result of calcul_age. CodePrestation and Plafond are filled from the first matching row. The
    ''' function returns True only when that row was read without error.
    ''' </summary>
    Public Function search_nomenclature(LPP_Code, C_Nomenclature, ByRef CodePrestation, ByRef Plafond)
        Dim Codeclient As String = ""
        Dim Code_Age_Min As Byte = 0
        Dim Code_Age_Max As Byte = 0
        Dim A_DatBirth_Pat As Date
        Dim Date_Ref As String

        'Recup Code Postal
        get_infos_Bareme(Codeclient)
        ' Pads and cuts the postal code to exactly five characters, so Left(…, 3) below always has
        ' three characters to compare. For example "97" becomes "97000", an empty code becomes
        ' "00000", and "9741234" is cut to "97412".
        Codeclient = Codeclient & "00000"
        Codeclient = Codeclient.Substring(0, 5)

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim Csql As String
        Dim CLPP_Code As String
        Code_Age_Min = 0
        Code_Age_Max = 0

        'calcul de l'age
        Code_Age_Min = calcul_age()
        ' Despite its name, Code_Age_Max holds a zone number picked from the first three digits of
        ' the postal code. It is compared with Bareme_Zone in the query. Any prefix not listed
        ' falls to zone 1.
        Select Case Left(Codeclient, 3)
            Case "971"
                Code_Age_Max = 3
            Case "972", "973"
                Code_Age_Max = 2
            Case "974"
                Code_Age_Max = 4
            Case Else : Code_Age_Max = 1
        End Select

        A_DatBirth_Pat = Convert.ToDateTime(Accueil.Zt_Option11.Text)
        ' Access date literals between # signs are read month first, so the date is rebuilt as
        ' MM/dd/yyyy with zero padding whatever the machine's culture. Accueil.Zt_Option11 must
        ' hold parseable date text, or Convert.ToDateTime throws before any database work.
        Date_Ref = Format(A_DatBirth_Pat.Month, "00") & "/" & Format(A_DatBirth_Pat.Day, "00") & "/" & Format(A_DatBirth_Pat.Year, "0000")
        CLPP_Code = ""
        ' Only the product code is sent as a parameter. The age value, the zone, the date and
        ' C_Nomenclature are put into the SQL as literals, so C_Nomenclature must be numeric text
        ' for the Type_code comparison to parse. The age value must lie between Age_Min and
        ' Age_Max, and the date between Debut_Validite and Fin_Validite, both inclusive.
        CLPP_Code = "SELECT T_Nomenclature.* From T_Nomenclature " & _
        "WHERE (((" & Code_Age_Min & ")>=[Age_Min] And (" & Code_Age_Min & ")<=[Age_Max]) " & _
        "AND ((#" & Date_Ref & "#)>=[Debut_Validite] And (#" & Date_Ref & "#)<=[Fin_Validite]) " & _
        "AND ((T_Nomenclature.CodeLPP)=?) " & _
        " AND ((T_Nomenclature.Bareme_Zone)=" & Code_Age_Max & ") " & _
        "AND ((T_Nomenclature.Type_code)=" & C_Nomenclature & "));"

        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = CLPP_Code
        ' Concatenating with "" turns a Nothing code into an empty string, so the positional
        ' parameter always has a string value.
        LPPCmd.Parameters.AddWithValue("?", "" & LPP_Code)

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        ' The loop runs at most once, because both the success and the error branch close the
        ' reader and leave through Exit Function. When several rows match, the first one returned
        ' wins.
        While LPPReader.Read()
            Try
                CodePrestation = nzdbnull(LPPReader("CodePrestation"), "")
                Plafond = nzdbnull(LPPReader("PrixVente_Max"), 0)
                LPPReader.Close()
                Connection.Close()
                search_nomenclature = True
            Catch
                ' On a read error only CodePrestation is cleared. Plafond keeps whatever it held
                ' before the call or was assigned before the failing column.
                CodePrestation = ""
                LPPReader.Close()
                Connection.Close()
                search_nomenclature = False
            End Try
            Exit Function
        End While
        ' Reached only when no row matched. The ByRef outputs are then left untouched.
        LPPReader.Close()
        Connection.Close()
        search_nomenclature = False

    End Function

    ''' <summary>
    ''' Same lookup as search_nomenclature, but scaled by a regional rate. The product code is first
    ''' mapped through T_Cor_LPP, and the zone is fixed at 1. The validity window is checked against
    ''' DateReference instead of the age and form date. Plafond (from PLV_TTC) and BaseRo (from
    ''' PrixVente_Max) are both multiplied by TauxRo percent and rounded to the cent. Classe_PDT is
    ''' also returned.
    ''' </summary>
    Public Function search_nomenclature_RAC0(LPP_Code, C_Nomenclature, ByRef CodePrestation, ByRef Plafond, ByRef Classe_PDT, ByRef BaseRo, ByRef DateReference)
        Dim Codeclient As String = ""
        Dim Code_Age_Min As Byte = 0
        Dim Code_Age_Max As Byte = 0
        Dim A_DatBirth_Pat As Date, PlafondTmp, BaseRoTmp As String
        Dim TauxRo, TauxMajo As Integer
        Dim Date_Ref1, Date_Ref2 As String

        'Recup Code Postal
        get_infos_Bareme(Codeclient)
        Codeclient = Codeclient & "00000"
        Codeclient = Codeclient.Substring(0, 5)

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim Csql As String
        Dim CLPP_Code As String
        Code_Age_Min = 0
        ' Here the zone used in the query is always 1. The postal prefix instead chooses TauxRo
        ' below.
        Code_Age_Max = 1

        'calcul de l'age
        Code_Age_Min = calcul_age()

        'Calcul du taux Ro
        TauxRo = 100
        ' TauxRo is a percentage applied to the amounts read. 100 leaves them unchanged, and 130
        ' raises them by 30 %. Unlisted prefixes, including the padded "000" of an empty postal
        ' code, keep 100.
        Select Case Left(Codeclient, 3)
            Case "971"
                TauxRo = 130
            Case "972", "973"
                TauxRo = 115
            Case "974"
                TauxRo = 120
            Case "976"
                TauxRo = 136
            Case Else : TauxRo = 100
        End Select

        A_DatBirth_Pat = Convert.ToDateTime(Accueil.Zt_Option11.Text)
        CLPP_Code = ""

        Date_Ref1 = Format(A_DatBirth_Pat.Month, "00") & "/" & Format(A_DatBirth_Pat.Day, "00") & "/" & Format(A_DatBirth_Pat.Year, "0000")
        ' DateReference is read late bound through .Month, .Day and .Year, so callers must pass a
        ' Date. Only Date_Ref2 is used in the query. Date_Ref1 is built from the form date but not
        ' placed in this SQL.
        Date_Ref2 = Format(DateReference.Month, "00") & "/" & Format(DateReference.Day, "00") & "/" & Format(DateReference.Year, "0000")
        Dim Sql As String = ""

        ' SwapCode returns Boolean False when T_Cor_LPP has no row for the code. Assigned to this
        ' String, False becomes the text "False", and the test then falls back to the code as
        ' received. When a mapping row exists, its Old_Code is searched instead.
        CLPP_Code = SwapCode(LPP_Code)
        If CLPP_Code = "False" Then CLPP_Code = LPP_Code

        ' Unlike search_nomenclature, this query has no age or Type_code condition. The validity
        ' test is written as Debut_Validite <= date and Fin_Validite >= date, so both bounds are
        ' inclusive.
        Sql = "SELECT T_Nomenclature.* " & _
            "FROM T_Nomenclature " & _
            "WHERE (((T_Nomenclature.CodeLPP)=?) " & _
            "AND ((T_Nomenclature.Bareme_Zone)=" & Code_Age_Max & ") " & _
            "AND ((T_Nomenclature.Debut_Validite)<=#" & Date_Ref2 & "#) " & _
            "AND ((T_Nomenclature.Fin_Validite)>=#" & Date_Ref2 & "#));"

        ' The logged text shows "?" where the product code goes, because the code is bound as a
        ' parameter and is not part of the SQL string.
        logs_prilavo("search_nomenclature_RAC0 - " & Sql)

        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Sql
        LPPCmd.Parameters.AddWithValue("?", "" & CLPP_Code)

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                CodePrestation = nzdbnull(LPPReader("CodePrestation"), "")
                Plafond = nzdbnull(LPPReader("PLV_TTC"), 0)
                'Calcul du Taux RO
                PlafondTmp = Math.Round((Plafond * TauxRo * 100) / 100, MidpointRounding.AwayFromZero)
                Plafond = Val(PlafondTmp) / 100

                'Classe_PDT, BaseRo
                Classe_PDT = nzdbnull(LPPReader("Classe_Pdt"), "")
                ' BaseRo comes from PrixVente_Max, the same column search_nomenclature returns as
                ' Plafond. It is scaled with the same rate and rounding as Plafond.
                BaseRo = nzdbnull(LPPReader("PrixVente_Max"), 0)

                'Calcul du Taux RO
                BaseRoTmp = Math.Round((BaseRo * TauxRo * 100) / 100, MidpointRounding.AwayFromZero)
                BaseRo = Val(BaseRoTmp) / 100

                LPPReader.Close()
                Connection.Close()
                search_nomenclature_RAC0 = True
            Catch
                ' On a read error CodePrestation, Plafond and Classe_PDT are cleared and False is
                ' returned. BaseRo keeps whatever it held.
                CodePrestation = ""
                Plafond = 0
                Classe_PDT = ""
                LPPReader.Close()
                Connection.Close()
                search_nomenclature_RAC0 = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        search_nomenclature_RAC0 = False

    End Function

    ''' <summary>
    ''' Puts the [Code Postal] of the Paramètres row whose Nu is 1 into CodePostal. When that row is
    ''' missing, CodePostal is not assigned, so callers that start from "" keep "".
    ''' </summary>
    Public Function get_infos_Bareme(ByRef CodePostal)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Csql As String = ""
        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()

        Csql = "SELECT Paramètres.[Code Postal] " & _
                "FROM Paramètres WHERE (((Paramètres.Nu)=1));"
        LPPCmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                ' A read error clears CodePostal. The callers above then pad it to "00000", which
                ' selects the default zone and rate.
                CodePostal = nzdbnull(LPPReader("Code Postal"), "")
                LPPReader.Close()
                Connection.Close()
                get_infos_Bareme = True
            Catch
                CodePostal = ""
                LPPReader.Close()
                Connection.Close()
                get_infos_Bareme = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        get_infos_Bareme = False
    End Function

    ''' <summary>
    ''' Maps a product code to an earlier code through T_Cor_LPP, matching on New_Code. It returns
    ''' the Old_Code string of the first match. It returns "" when reading that row fails and
    ''' Boolean False when no row matches, and search_nomenclature_RAC0 depends on that distinction.
    ''' </summary>
    Public Function SwapCode(newcode)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Csql As String = ""
        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        Dim LPPReader As OleDbDataReader
        Dim Old_Code As String = ""
        Old_Code = ""
        Csql = "SELECT T_Cor_LPP.Old_Code, T_Cor_LPP.New_Code " & _
                "FROM T_Cor_LPP WHERE (((T_Cor_LPP.New_Code)=?));"
        LPPCmd.CommandText = Csql
        LPPCmd.Parameters.AddWithValue("?", "" & newcode)
        Connection.Open()
        LPPReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                Old_Code = nzdbnull(LPPReader("Old_Code"), "")
                LPPReader.Close()
                Connection.Close()
                SwapCode = Old_Code
            Catch
                Old_Code = ""
                LPPReader.Close()
                Connection.Close()
                SwapCode = Old_Code
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        SwapCode = False
    End Function

    ''' <summary>
    ''' Fills the ModifierActe.Cb_Executant combo with prescribers whose Genre is 3, sorted by name.
    ''' Each entry's value is the N° column and its display text is the Prescripteur column. The
    ''' result is always True once the query has run.
    ''' </summary>
    Public Function Add_Executant()
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim Csql As String = "SELECT Prescripteurs.N°, Prescripteurs.Prescripteur FROM Prescripteurs WHERE (((Prescripteurs.Genre)=3)) ORDER BY Prescripteurs.Prescripteur;"
        Dim Bar_Code As String = ""
        Dim Cnumero As String = ""
        Dim DtTable As DataTable
        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Csql
        Connection.Open()
        DtTable = New DataTable
        DtTable.Columns.Add("C1")
        DtTable.Columns.Add("C2")
        ' The first table row is "N/A" with value "0", so the combo always offers a choice meaning
        ' no executor, even when the query returns nothing.
        DtTable.Rows.Add("0", "N/A")
        ' The items are cleared before binding, because a ComboBox with entries in Items cannot
        ' take a DataSource.
        ModifierActe.Cb_Executant.Items.Clear()

        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()
        While LPPReader.Read()
            Try
                ' A row is added for every record read. If a column fails to read, the row is
                ' still added with an empty name and whatever Cnumero last held.
                Cnumero = nzdbnull(LPPReader("N°"), "")
                Bar_Code = nzdbnull(LPPReader("Prescripteur"), "")
            Catch
                Bar_Code = ""
            End Try
            DtTable.Rows.Add(Cnumero, Bar_Code)
        End While
        ModifierActe.Cb_Executant.DataSource = DtTable
        ModifierActe.Cb_Executant.ValueMember = "C1"
        ModifierActe.Cb_Executant.DisplayMember = "C2"
        ' DropDown style lets the user type into the combo as well as pick from the bound list.
        ModifierActe.Cb_Executant.DropDownStyle = ComboBoxStyle.DropDown
        LPPReader.Close()
        Connection.Close()
        Return True
    End Function


    ''' <summary>
    ''' Gets the insurer id (the Lien column) of the contract whose N° is idcontrat and stores it in
    ''' idmutuelle as a number. A null Lien gives 0. Returns True when the contract row was read,
    ''' and shows the exception text in a message box on a read error.
    ''' </summary>
    Public Function Search_infos_Contrat(idcontrat, ByRef idmutuelle)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim Sql As String = ""
        Sql = ""
        ' idcontrat is put into the SQL as a literal, so it must be numeric text. An empty value
        ' leaves "N°)=)", which fails when the reader is opened.
        Sql = "SELECT [Contrat Mutuelles].Lien, [Contrat Mutuelles].N° FROM [Contrat Mutuelles] WHERE ((([Contrat Mutuelles].N°)=" & idcontrat & "));"
        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Sql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                idmutuelle = Val(nzdbnull(LPPReader("Lien"), "0"))
                LPPReader.Close()
                Connection.Close()
                Search_infos_Contrat = True
            Catch ex As Exception
                MsgBox(ex.Message)
                LPPReader.Close()
                Connection.Close()
                Search_infos_Contrat = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        Search_infos_Contrat = False
    End Function

    ''' <summary>
    ''' Reads the insurer whose Compteur is idmutuelle, with its convention code and secondary
    ''' criterion, into the ByRef outputs. Returns True once the first row has been read.
    ''' </summary>
    Public Function Search_infos_Mutuelle(idmutuelle As Long, ByRef nomMutuelle As String, ByRef numMutuelle As String, ByRef numEdi As String, ByRef dateDebut As String, ByRef dateFin As String, Optional ByRef typeConvention As String = "", Optional ByRef CritereSecondaire As String = "", Optional ByRef ModeEnvoi As String = "", Optional ByRef NumEdisv As String = "")
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim Sql As String = ""
        Sql = ""
        ' The LEFT JOIN keeps insurers with no matching Id_Convention. For them Code_Convention
        ' and Critere_Secondaire come back null and are handed out as "".
        Sql = "SELECT [Fichier des Mutuelles].*, Liste_Conventions.Code_Convention, " & _
            "Liste_Conventions.Critere_Secondaire " & _
            "FROM [Fichier des Mutuelles] LEFT JOIN Liste_Conventions " & _
            "ON [Fichier des Mutuelles].Id_Convention = Liste_Conventions.Id_Convention " & _
            "WHERE ((([Fichier des Mutuelles].Compteur)=" & idmutuelle & "));"
        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Sql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                nomMutuelle = nzdbnull(LPPReader("Nom Mutuelle"), "")
                ' The period is not read from the database. It is always the current calendar
                ' year, as yyyyMMdd text from the first of January to the thirty-first of
                ' December.
                dateDebut = Format(Now.Year, "0000") & "0101"
                dateFin = Format(Now.Year, "0000") & "1231"
                numMutuelle = nzdbnull(LPPReader("N°Mutuelle"), "")
                ' Num_Edi_Fac is returned through the optional NumEdisv argument. Mode_Envoi_Fac
                ' is returned through ModeEnvoi.
                NumEdisv = nzdbnull(LPPReader("Num_Edi_Fac"), "")
                typeConvention = nzdbnull(LPPReader("Code_Convention"), "")
                ModeEnvoi = nzdbnull(LPPReader("Mode_Envoi_Fac"), "")
                CritereSecondaire = nzdbnull(LPPReader("Critere_Secondaire"), "")
                LPPReader.Close()
                Connection.Close()
                Search_infos_Mutuelle = True
            Catch ex As Exception
                MsgBox(ex.Message)
                LPPReader.Close()
                Connection.Close()
                Search_infos_Mutuelle = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        Search_infos_Mutuelle = False
    End Function
    ''' <summary>
    ''' Writes accident-at-work data into the current dossier's Sesam_Vitale row, chosen by Lien
    ''' (Accueil.Zt_Option1) and Type_Dossier (Accueil.Zt_Option2). With an accident number, it sets
    ''' nature '41' with the managing body and number. With only a readable date, it sets '41' with
    ''' the body and date. Otherwise it resets the row to nature '10' and clears the accident
    ''' fields.
    ''' </summary>
    Public Function Update_NatureAssuranceAT(Caisse_Gest_AT, NumeroAt, Datelue)
        Dim Support_AT, Sql As String
        Dim Lien As Long
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim SqlParams As New List(Of Object)

        Dim feuilletAT As Boolean
        Support_AT = ""
        ' Val turns the form text into the numeric Lien used as a SQL literal. Non-numeric text
        ' gives 0, which then matches rows whose Lien is 0.
        Lien = Val(Accueil.Zt_Option1.Text)
        Support_AT = Accueil.Zt_Option2.Text

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Sql = ""

        Dim modesecur As Byte = 0

        Select Case modesecur
            'Cas AT, en utilisant la mode degradé
            Case 6
                feuilletAT = True
                'Cas AT, en utilisant la mode début acte
            Case 2
                NumeroAt = ""
            Case Else
                feuilletAT = False
        End Select

        ' The accident number takes priority. The date path is used only when NumeroAt is empty.
        If NumeroAt = "" Then
            Dim dateledate As String
            Dim A_date_DateLue As Date

            If modesecur <> 2 Then
                Try
                    ' A Datelue that does not parse leaves dateledate empty, which sends the
                    ' update down the reset branch instead of failing.
                    A_date_DateLue = Convert.ToDateTime(Datelue)
                    dateledate = Format(A_date_DateLue.Month, "00") & "/" & Format(A_date_DateLue.Day, "00") & "/" & Format(A_date_DateLue.Year, "0000")
                Catch ex As Exception
                    dateledate = ""
                End Try
            Else : dateledate = ""
            End If

            ' The reset branch sets natureAssurance back to '10', empties the body and number,
            ' clears feuilletAT and sets Date_Accident to null. Its only parameter is
            ' Type_Dossier.
            If dateledate = "" Then
                Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.Support_AT = 0, Sesam_Vitale.natureAssurance = '10', Sesam_Vitale.Nom_OrganismeGestAT = '', " & _
              "Sesam_Vitale.feuilletAT = 0, Sesam_Vitale.Numero_Accident = '', Sesam_Vitale.Date_Accident = null " & _
              "WHERE (((Sesam_Vitale.Type_Dossier)=?) " & _
              "AND ((Sesam_Vitale.Lien)=" & Lien & "));"
                SqlParams.Add(Support_AT)
            Else
                ' feuilletAT is concatenated, so the Boolean becomes the literal True or False in
                ' the SQL.
                Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.Support_AT = 0, Sesam_Vitale.natureAssurance = '41' , " & _
                "Sesam_Vitale.Nom_OrganismeGestAT = ?, " & _
                "Sesam_Vitale.feuilletAT = " & feuilletAT & ", " & _
                "Sesam_Vitale.Date_Accident = #" & dateledate & "# " & _
              "WHERE (((Sesam_Vitale.Type_Dossier)=?) " & _
              "AND ((Sesam_Vitale.Lien)=" & Lien & "));"
                ' Parameters are bound by position, so the order here must follow the "?" marks in
                ' the text: first the managing body, then Type_Dossier.
                SqlParams.Add("" & Caisse_Gest_AT)
                SqlParams.Add(Support_AT)
            End If
        Else
            ' The number branch writes Numero_Accident and leaves Date_Accident as it was, while
            ' the date branch writes only the date. Parameter order is body, number, Type_Dossier.
            Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.Support_AT = 0, Sesam_Vitale.natureAssurance = '41' , " & _
            "Sesam_Vitale.Nom_OrganismeGestAT = ?, " & _
            "Sesam_Vitale.feuilletAT = " & feuilletAT & ", " & _
            "Sesam_Vitale.Numero_Accident = ? " & _
          "WHERE (((Sesam_Vitale.Type_Dossier)=?) " & _
          "AND ((Sesam_Vitale.Lien)=" & Lien & "));"
            SqlParams.Add("" & Caisse_Gest_AT)
            SqlParams.Add("" & NumeroAt)
            SqlParams.Add(Support_AT)
        End If

        ' Each queued value is bound to the next "?" in turn. Adding a "?" to any SQL above
        ' without queuing its value in the same position shifts all later bindings.
        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql
        For Each SqlParam As Object In SqlParams
            Cmd.Parameters.AddWithValue("?", SqlParam)
        Next
        Try
            Connection.Open()
            ' The UPDATE is run through ExecuteReader and the empty reader is closed at once. Any
            ' failure, including a bad date literal, only closes the connection and returns False.
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            Update_NatureAssuranceAT = True
        Catch ex As Exception
            Connection.Close()
            Update_NatureAssuranceAT = False
        End Try
    End Function
    ''' <summary>
    ''' Builds one UPDATE of the current Sesam_Vitale row from card data. It checks the AMO service
    ''' code against its validity window, applies fixed overrides for some insurer numbers, and sets
    ''' Migrant. For situation code 103 it records maternity dates. For ALD codes 1 to 3 not yet
    ''' asked, it asks the user whether the care relates to the ALD. Several ByRef arguments are
    ''' rewritten on the way: the service dates are reformatted and codeSrvAMOBenef may be replaced.
    ''' </summary>
    Public Function Update_NatureAssurance(codeSrvAMOBenef As Object, ByRef numMut As Object, ByRef numAmc As Object, ByRef CV_CC_DEB As Object, ByRef CV_CC_FIN As Object, ByRef CV_COD_ALD As Object, ByRef CV_COD_SIT As Object, ByRef foundATT As Object, ByRef ALDQP As Object, ByRef Caisse_Gest_At_Ris As Object, ByRef Caisse_Gest_At_1 As Object, ByRef Caisse_Gest_At_2 As Object, ByRef Caisse_Gest_NuAT_1 As Object, ByRef Caisse_Gest_NuAT_2 As Object, ByRef dateDebSrvAMOBenef As Object, ByRef dateFinSrvAMOBenef As Object, ByRef Info_CV_DAMC_DEB As Object, ByRef Info_CV_DAMC_FIN As Object, ByRef Migrant As Object)
        Dim Support_AT, Sql As String
        Dim Lien As Long
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim SqlParams As New List(Of Object)

        Support_AT = ""
        Lien = Val(Accueil.Zt_Option1.Text)
        Support_AT = Accueil.Zt_Option2.Text

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Sql = ""
        Dim A_datNow As DateTime
        Dim Date_Ref As String
        Dim annee As String = Format(Now.Year, "0000")
        Dim Mois As String = Format(Now.Month, "00")
        Dim Jour As String = Format(Now.Day, "00")

        ' Date_Ref is today's date as yyyyMMdd text. Through Val, 8-digit dates in this form
        ' compare in calendar order, so the window checks can compare numbers.
        Date_Ref = annee & Mois & Jour
        ' The SET list starts with a harmless Lien = Lien, so each optional clause below can begin
        ' with a comma.
        Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.Lien = " & Lien & " "

        'Update code assurance AMO si le patient n'a pas droit sur la période ( non ouvert le jour , et non ouvert sur la période)
        If Val(codeSrvAMOBenef) > 0 Then
            ' The service code is written only if today is inside its window, bounds included. An
            ' empty start date gives Val 0 and passes the lower bound, while an empty end date
            ' gives 0 and fails the upper bound.
            If Val(dateDebSrvAMOBenef) <= Val(Date_Ref) And Val(dateFinSrvAMOBenef) >= Val(Date_Ref) Then
                Sql &= ", Sesam_Vitale.codeSrvAMOBenef = ? "
                SqlParams.Add("" & codeSrvAMOBenef)
                Sql &= ", Sesam_Vitale.codeSrvAMOBenefCarte  = ? "
                SqlParams.Add("" & codeSrvAMOBenef)
                If dateDebSrvAMOBenef > "" Then
                    ' The ByRef date is rewritten from yyyyMMdd to MM/dd/yyyy for the Access
                    ' literal, and the caller sees the new form. Characters 4–5 are the month, 6–7
                    ' the day and 0–3 the year, so the text must be at least 8 characters long.
                    dateDebSrvAMOBenef = dateDebSrvAMOBenef.Substring(4, 2) & "/" & dateDebSrvAMOBenef.Substring(6, 2) & "/" & dateDebSrvAMOBenef.Substring(0, 4)
                    Sql &= ", Sesam_Vitale.datedebSrvAMOCarte  = #" & dateDebSrvAMOBenef & "# "
                End If
                If dateFinSrvAMOBenef > "" Then
                    dateFinSrvAMOBenef = dateFinSrvAMOBenef.Substring(4, 2) & "/" & dateFinSrvAMOBenef.Substring(6, 2) & "/" & dateFinSrvAMOBenef.Substring(0, 4)
                    Sql &= ", Sesam_Vitale.datefinSrvAMOCarte  = #" & dateFinSrvAMOBenef & "# "
                End If
            Else
                ' Outside its window the code becomes "00". The check after the Migrant clause
                ' then writes '00' into codeSrvAMOBenef, while codeSrvAMOBenefCarte is left
                ' unchanged in this branch.
                codeSrvAMOBenef = "00"
            End If
        Else
            Sql &= ", Sesam_Vitale.codeSrvAMOBenefCarte  = ? "
            SqlParams.Add("" & codeSrvAMOBenef)
            ' A few fixed numMut and numAmc values replace codeSrvAMOBenef with a set code. This
            ' happens after the received value was queued for codeSrvAMOBenefCarte, which keeps it.
            Select Case numMut
                Case "99999997"
                    If Val(codeSrvAMOBenef) <> 1 Then
                        codeSrvAMOBenef = "01"
                    End If
                Case "88888888"
                    If Val(codeSrvAMOBenef) <> 2 And Val(codeSrvAMOBenef) <> 3 Then
                        codeSrvAMOBenef = "02"
                    End If
            End Select

            Select Case numAmc
                Case "55555551"
                    If Val(codeSrvAMOBenef) <> 10 Then
                        codeSrvAMOBenef = "10"
                    End If
                Case "11111119"
                    If Val(codeSrvAMOBenef) <> 12 Then
                        codeSrvAMOBenef = "12"
                    End If
                Case "22222228"
                    If Val(codeSrvAMOBenef) <> 13 Then
                        codeSrvAMOBenef = "13"
                    End If
                Case "33333337"
                    If Val(codeSrvAMOBenef) <> 14 Then
                        codeSrvAMOBenef = "14"
                    End If
            End Select
            ' The overridden code is written to codeSrvAMOBenef only when it is non-zero and today
            ' falls inside the AMC window given by Info_CV_DAMC_DEB and Info_CV_DAMC_FIN. The test
            ' uses the same yyyyMMdd comparison as above.
            If Val(Val(codeSrvAMOBenef)) > 0 Then
                If Val(Info_CV_DAMC_DEB) <= Val(Date_Ref) And Val(Info_CV_DAMC_FIN) >= Val(Date_Ref) Then
                    Sql &= ", Sesam_Vitale.codeSrvAMOBenef = ? "
                    SqlParams.Add("" & codeSrvAMOBenef)
                End If
            End If
        End If

        ' Migrant is concatenated, so a Boolean becomes the literal True or False in the SQL. A
        ' value that is neither a Boolean nor a number breaks the statement.
        Sql &= ", Sesam_Vitale.Migrant  = " & Migrant & " "
        'Si le patient n'a pas droit, mise à 0 du champ
        If Val(codeSrvAMOBenef) = 0 Then Sql &= ", Sesam_Vitale.codeSrvAMOBenef = '00' "

        Dim dateledate As String
        Dim A_date_DateLue As Date

        ' Situation code 103 shows the materniteNature dialog modally, then reads its date from
        ' Accueil.Zt_Option12. That text must parse as a date or Convert.ToDateTime throws and
        ' nothing is written.
        Select Case Val(CV_COD_SIT)
            Case 103 'Cas maternité
                'Cas de maternité forcée
                materniteNature.ShowDialog()
                dateledate = ""
                A_date_DateLue = Convert.ToDateTime(Accueil.Zt_Option12.Text)
                ' This date is built without zero padding, for example 3/7/yyyy. Access still
                ' reads it month first.
                dateledate = A_date_DateLue.Month & "/" & A_date_DateLue.Day & "/" & A_date_DateLue.Year
                Sql = Sql & ", Sesam_Vitale.Date_Maternité = #" & dateledate & "# "

                ' CV_CC_FIN must be yyyyMMdd text of at least 8 characters. It is reordered to
                ' MM/dd/yyyy for dateFinMTheo, and the nature is set to '31'.
                dateledate = CV_CC_FIN.Substring(4, 2) & "/" & CV_CC_FIN.Substring(6, 2) & "/" & CV_CC_FIN.Substring(0, 4)
                Sql = Sql & ", Sesam_Vitale.dateFinMTheo  = #" & dateledate & "# "

                Sql = Sql & ", Sesam_Vitale.natureAssurance  = '31' "
            Case 102 'Cas exid
        End Select

        ' Only ALD codes 1 to 3 with ALDQP False lead to the question. ALDQP is then stored as -1
        ' (True in Access), which records that the question was asked. Any other ALDQP value
        ' leaves the ALD fields unchanged.
        Select Case Val(CV_COD_ALD)
            Case 0 'Pas une ALD
            Case 1, 2, 3    'Cas traitement ald
                Select Case ALDQP
                    Case False
                        Dim reponseALD As Byte = MsgBox("Les soins sont-ils en rapport avec l'ALD ?", (32 & 4), "Soins ALD")
                        Sql = Sql & ", Sesam_Vitale.ALDQP  = -1 "
                        Select Case reponseALD
                            ' 6 is the Yes result of MsgBox. Yes sets ALD to -1 with the numeric
                            ' ALD code and justification '4'. Any other answer sets ALD to 0 and
                            ' justification '0'.
                            Case 6
                                Sql = Sql & ", Sesam_Vitale.ALD  = -1 "
                                Sql = Sql & ", Sesam_Vitale.codeALD  = " & Val(CV_COD_ALD) & " "
                                Sql = Sql & ", Sesam_Vitale.JustificationExoneration  = '4' "
                            Case Else
                                Sql = Sql & ", Sesam_Vitale.ALD  = 0 "
                                Sql = Sql & ", Sesam_Vitale.JustificationExoneration  = '0' "
                        End Select
                    Case Else
                End Select
        End Select

        ' The Type_Dossier parameter is queued last because its "?" is the last one in the text,
        ' after every optional SET parameter.
        Sql = Sql & "WHERE (((Sesam_Vitale.Type_Dossier)=?) " & _
                  "AND ((Sesam_Vitale.Lien)=" & Lien & "));"
        SqlParams.Add(Support_AT)
        ' The logged SQL shows "?" where the service codes and Type_Dossier are bound, while the
        ' literals (Lien, dates, Migrant, ALD code) appear as sent.
        logs_prilavo("Update_NatureAssurance - " & Sql)

        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql
        For Each SqlParam As Object In SqlParams
            Cmd.Parameters.AddWithValue("?", SqlParam)
        Next
        Try
            Connection.Open()
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            Update_NatureAssurance = True
        Catch ex As Exception
            Connection.Close()
            Update_NatureAssurance = False
        End Try


    End Function

    ''' <summary>
    ''' Reads the current dossier's Sesam_Vitale row, chosen by Type_Dossier and Lien from the
    ''' Accueil form, into ByRef outputs. Most outputs are optional so callers can ask only for the
    ''' first few. Returns True when the first row was read. A read error shows the exception text
    ''' and returns False, possibly after part of the outputs have been set.
    ''' </summary>
    Public Function Get_Infos_Nature_Assurance(ByRef modeSecurNa As Byte, Optional ByRef dateDebutDroitAMO As Date = #1/1/1900#, Optional ByRef dateDebutDroitAMC As Date = #1/1/2000#, Optional ByRef dateFinDroitAMO As Date = #1/1/2000#, Optional ByRef dateFinDroitAMC As Date = #1/1/1900#, Optional ByRef migrant As Boolean = False, Optional ByRef droitsOuvertsAMO As Boolean = False, Optional ByRef droitsOuvertsAMC As Boolean = False, Optional ByRef natureAssurance As String = "", Optional ByRef topAlsaceMoselle As Boolean = False, Optional ByRef JustificationExo As Byte = 0, Optional ByRef codeSrvAMOBenef As String = "", Optional ByRef pieceJustifAMO As String = "", Optional ByRef pieceJustifAMC As String = "", Optional ByRef AccidentDroitCommun As Boolean = False, Optional ByRef dateFinMaternite As Date = #1/1/2000#, Optional ByRef orgaAT As String = "", Optional ByRef dateAT As Date = Nothing, Optional ByRef topPresentationFAT As Boolean = False, Optional ByRef numAT As String = "", Optional ByRef totalPEC As Double = 0, Optional ByRef codeJustifETMSV As String = "", Optional ByRef Forcage_MAT As Boolean = False, Optional ByRef idDossier As Long = 0, Optional ByRef dateFinMaterTheo As Date = #1/1/2000#, Optional ByRef dateFinMaterForcee As Date = #1/1/2000#, Optional ByRef CodeALD As Byte = 0, Optional ByRef ALD As Boolean = False, Optional ByRef NuAt_HorsCv As Boolean = False, Optional ByRef MtApias As Double = 0)
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Sql As String = ""
        Sql = ""
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim Support_AT As String
        Support_AT = Accueil.Zt_Option2.Text
        Sql = "SELECT Sesam_Vitale.* FROM Sesam_Vitale WHERE (((Sesam_Vitale.Type_Dossier)=?) AND ((Sesam_Vitale.Lien)=" & Val(Accueil.Zt_Option1.Text) & "));"
        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql
        Cmd.Parameters.AddWithValue("?", Support_AT)
        Connection.Open()
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
        Dim topALD As Boolean = False

        While LPPReader.Read()
            Try
                ' modeSecur goes through Val, so a null column (read as "") gives 0 in the Byte.
                modeSecurNa = Val(nzdbnull(LPPReader("modeSecur"), ""))
                natureAssurance = nzdbnull(LPPReader("natureAssurance"), "")
                topAlsaceMoselle = nzdbnull(LPPReader("topAlsaceMoselle"), False)
                JustificationExo = nzdbnull(LPPReader("JustificationExo"), Nothing)
                ' The fallback dates passed here differ from the optional defaults in the
                ' signature. For example, a null dateDebutDroitAMO gives 1/1/1899, not 1/1/1900.
                dateDebutDroitAMO = nzdbnull(LPPReader("dateDebutDroitAMO"), #1/1/1899#)
                dateFinDroitAMO = nzdbnull(LPPReader("dateFinDroitAMO"), #1/1/2000#)
                migrant = nzdbnull(LPPReader("migrant"), False)
                droitsOuvertsAMO = nzdbnull(LPPReader("droitsOuvertsAMO"), False)
                dateFinMaternite = nzdbnull(LPPReader("Date_Maternité"), #1/1/2000#)
                NuAt_HorsCv = nzdbnull(LPPReader("OrgaAT_HorsCV"), False)
                Forcage_MAT = nzdbnull(LPPReader("Force_MAT"), False)
                ' The dossier id and both end-of-maternity dates are read only when the
                ' forced-maternity flag is set. Otherwise both dates are set to 1/1/2000.
                If Forcage_MAT = True Then
                    idDossier = nzdbnull(LPPReader("Lien"), 0)
                    dateFinMaterForcee = nzdbnull(LPPReader("dateFinMForcee"), #1/1/2000#)
                    dateFinMaterTheo = nzdbnull(LPPReader("dateFinMTheo"), #1/1/2000#)
                Else
                    dateFinMaterTheo = #1/1/2000#
                    dateFinMaterForcee = #1/1/2000#
                End If

                codeSrvAMOBenef = nzdbnull(LPPReader("codeSrvAMOBenef"), "")
                pieceJustifAMO = nzdbnull(LPPReader("pieceJustifAMO"), "")
                pieceJustifAMC = nzdbnull(LPPReader("pieceJustifAMC"), "")
                orgaAT = nzdbnull(LPPReader("Nom_OrganismeGestAT"), "")
                dateAT = nzdbnull(LPPReader("Date_Accident"), #1/1/2000#)
                topPresentationFAT = nzdbnull(LPPReader("feuilletAT"), False)
                numAT = nzdbnull(LPPReader("Numero_Accident"), "")
                totalPEC = nzdbnull(LPPReader("Montant_SMG"), 0)
                AccidentDroitCommun = nzdbnull(LPPReader("Accident_Vie_Privee"), False)
                codeJustifETMSV = nzdbnull(LPPReader("JustificationExoneration"), "")
                MtApias = nzdbnull(LPPReader("Montant_APIAS"), 0)
                ALD = nzdbnull(LPPReader("ALD"), False)
                ' CodeALD is taken from the row only when ALD is True, so a stored code with ALD
                ' off is reported as 0.
                If ALD = True Then
                    CodeALD = nzdbnull(LPPReader("codeALD"), 0)
                Else
                    CodeALD = 0
                End If

                LPPReader.Close()
                Connection.Close()
                Get_Infos_Nature_Assurance = True
            Catch ex As Exception
                MsgBox(ex.Message)
                LPPReader.Close()
                Connection.Close()
                Get_Infos_Nature_Assurance = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        Get_Infos_Nature_Assurance = False
    End Function
    ''' <summary>
    ''' Reads ALDQP for the current dossier's Sesam_Vitale rows. Unlike the other readers, the loop
    ''' does not stop after the first row, so with several matches the last row's ALDQP is kept.
    ''' Only a read error closes early, after a message box.
    ''' </summary>
    Public Function Get_Infos_Nature_Assurance_Dossier(ByRef ALDQP)
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Sql As String = ""
        Sql = ""
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim Support_AT As String
        Support_AT = Accueil.Zt_Option2.Text
        Sql = "SELECT Sesam_Vitale.* FROM Sesam_Vitale WHERE (((Sesam_Vitale.Type_Dossier)=?) AND ((Sesam_Vitale.Lien)=" & Val(Accueil.Zt_Option1.Text) & "));"
        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql
        Cmd.Parameters.AddWithValue("?", Support_AT)
        Connection.Open()
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()

        While LPPReader.Read()
            Try
                ALDQP = nzdbnull(LPPReader("ALDQP"), False)
            Catch ex As Exception
                MsgBox(ex.Message)
                LPPReader.Close()
                Connection.Close()
                Get_Infos_Nature_Assurance_Dossier = False
                Exit Function
            End Try
        End While
        LPPReader.Close()
        Connection.Close()
        Get_Infos_Nature_Assurance_Dossier = False

    End Function

    ''' <summary>
    ''' Fetches the dossier's visit date through tmp_Database.Search_infos_Dossiers. In mode 5 it
    ''' reads the period stored for the dossier. In every other mode it asks
    ''' Sv_Database.Search_Periode_AMO_CV for the AMO period at that visit date, passing the state
    ''' of the Facturer migrant checkbox, and returns that result.
    ''' </summary>
    Public Function Search_Periode_AMO(ModeSecurNA, IdAssure, ByRef Info_CV_DAMO_DEB, ByRef Info_CV_DAMO_FIN)
        Dim Nom_Patient As String = ""
        Dim resultat As Boolean = False
        Dim Total_Facture As Double = 0
        Dim Total_AMO As Double = 0
        Dim Date_Naissance As Date = Nothing
        Dim Total_AMC As Double = 0
        Dim DateVisite As Date = Nothing
        Dim Prescripteur As String = ""
        Dim Date_Prescription As Date = Nothing
        Dim Code_Dossier As String = ""
        Dim Type_Dossier As String = ""
        Dim Total_Patient As Double = 0
        Dim Date_Facture As Date = Nothing
        Dim Tiers_Payant As Boolean = False
        Dim Date_Creation As Date = Nothing
        Dim dateDebutDroitAMO, dateFinDroitAMO As Date
        Dim migrant As Boolean
        Dim migrantCV As Boolean

        ' Only DateVisite from this call is used afterwards. The other ByRef outputs fill locals
        ' that are then dropped.
        resultat = tmp_Database.Search_infos_Dossiers(Nom_Patient, Date_Naissance, Total_Facture, Total_AMO, Total_AMC, DateVisite, Prescripteur, Date_Prescription, Code_Dossier, Type_Dossier, Total_Patient, Date_Facture, Tiers_Payant, Date_Creation)

        Select Case ModeSecurNA
            Case 5
                Search_Periode_AMO_NA(DateVisite, migrant, dateDebutDroitAMO, dateFinDroitAMO)
            Case Else
                migrantCV = Facturer.Chb_Migrant.Checked
                resultat = Sv_Database.Search_Periode_AMO_CV(DateVisite, IdAssure, Info_CV_DAMO_DEB, Info_CV_DAMO_FIN, migrantCV)
                Return resultat
        End Select
    End Function

    ''' <summary>
    ''' Takes the visit date from tmp_Database.Search_infos_Dossiers and returns what
    ''' Sv_Database.Search_Periode_AMC_Att finds for that date, insured person and insurer number.
    ''' Both period bounds come back through the ByRef arguments.
    ''' </summary>
    Public Function Search_Periode_AMc(ModeSecurNA, IdAssure, ByRef Info_CV_DAMC_DEB, ByRef Info_CV_DAMC_FIN, numMutuelle)
        Dim Nom_Patient As String = ""
        Dim resultat As Boolean = False
        Dim Total_Facture As Double = 0
        Dim Total_AMO As Double = 0
        Dim Date_Naissance As Date = Nothing
        Dim Total_AMC As Double = 0
        Dim DateVisite As Date = Nothing
        Dim Prescripteur As String = ""
        Dim Date_Prescription As Date = Nothing
        Dim Code_Dossier As String = ""
        Dim Type_Dossier As String = ""
        Dim Total_Patient As Double = 0
        Dim Date_Facture As Date = Nothing
        Dim Tiers_Payant As Boolean = False
        Dim Date_Creation As Date = Nothing

        resultat = tmp_Database.Search_infos_Dossiers(Nom_Patient, Date_Naissance, Total_Facture, Total_AMO, Total_AMC, DateVisite, Prescripteur, Date_Prescription, Code_Dossier, Type_Dossier, Total_Patient, Date_Facture, Tiers_Payant, Date_Creation)

        resultat = Sv_Database.Search_Periode_AMC_Att(DateVisite, IdAssure, Info_CV_DAMC_DEB, Info_CV_DAMC_FIN, numMutuelle)
        Return resultat
    End Function

    ''' <summary>
    ''' Wraps Get_Infos_Nature_Assurance with local variables in every slot that is not one of its
    ''' own arguments. The positional order of that call must match the signature of
    ''' Get_Infos_Nature_Assurance exactly.
    ''' </summary>
    Public Function Search_Periode_AMO_NA(DateVisite_g As Object, migrant As Object, DatDebutDroitAmo As Object, dateFinDroitAMO As Object)
        Dim dateDebutDroitAMC, dateFinDroitAMC As Date
        Dim droitsOuvertsAMC, droitsOuvertsAMO As Boolean
        Dim JustificationExo As Byte
        Dim modeSecurNa As Long
        Dim natureAssurance As String = ""
        Dim infos_nat_assurance As Boolean
        Dim topAlsaceMoselle As Boolean
        Dim codeSrvAMOBenef As String = ""
        Dim pieceJustifAMO As String = ""
        Dim pieceJustifAMC As String = ""
        Dim AccidentDroitCommun As Boolean = False
        Dim dateFinMaternite As Date = #1/1/2000#
        Dim orgaAT As String = ""
        Dim dateAT As Date = Nothing
        Dim topPresentationFAT As Boolean = False
        Dim numAT As String = ""
        Dim totalPEC As Double = 0
        Dim codeJustifETMSV As String = ""
        Dim Forcage_MAT As Boolean = False
        Dim idDossier As Long = 0
        Dim dateFinMaterTheo As Date = #1/1/2000#
        Dim dateFinMaterForcee As Date = #1/1/2000#
        Dim codeALD As Byte = 0
        Dim ALD As Boolean = False
        Dim NuAt_HorsCv As Boolean = False
        Dim MtApias As Double = 0

        infos_nat_assurance = Get_Infos_Nature_Assurance(modeSecurNa, DatDebutDroitAmo, dateDebutDroitAMC, dateFinDroitAMO, dateFinDroitAMC, migrant, droitsOuvertsAMO, droitsOuvertsAMC, natureAssurance, topAlsaceMoselle, JustificationExo, codeSrvAMOBenef, pieceJustifAMO, pieceJustifAMC, AccidentDroitCommun, dateFinMaternite, orgaAT, dateAT, topPresentationFAT, numAT, totalPEC, codeJustifETMSV, Forcage_MAT, idDossier, dateFinMaterTheo, dateFinMaterForcee, codeALD, ALD, NuAt_HorsCv, MtApias)
    End Function

    ''' <summary>
    ''' Saves the Facturer form's rights and insurance fields into the current Sesam_Vitale row.
    ''' These are migrant, security mode, service code, supporting documents, rights open flags and
    ''' dates, exemption, nature and the Alsace-Moselle flag. For security modes 1 and 4 the ALD
    ''' flag and justification are also set from the ALD checkbox. Returns True when the UPDATE ran,
    ''' and logs both the SQL and the outcome.
    ''' </summary>
    Public Function Update_Nature_AssuranceFacture()
        Dim Support_AT, Sql, dateDebutDroitAMO, DateFinDroitAMO, servicedefaut, natureAssurance, JustificationExo, pieceJustifAMO, pieceJustifAMC As String
        Dim modeSecur As Byte
        Dim topAlsaceMoselle As Boolean
        Dim Lien As Long
        Dim migrant As Boolean
        Dim Cmd As System.Data.OleDb.OleDbCommand

        Dim droitsAMCopen As Boolean
        Dim av_AM_Touvert As Boolean
        Dim Support_Txt As String
        Dim topALD As Boolean
        Support_AT = ""
        Lien = Val(Accueil.Zt_Option1.Text)
        Support_AT = Accueil.Zt_Option2.Text

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Support_Txt = ""
        ' The checkbox named Chb_DroitsAMOOuverts feeds droitsOuvertsAMO. The text of the label
        ' L_InfosDroits_AMC feeds droitsOuvertsAMC, which is True only when the label reads
        ' exactly "DROITS OUVERTS".
        droitsAMCopen = Facturer.Chb_DroitsAMOOuverts.Checked

        Dim tmpDebutDroit As String
        Dim A_dateTmp As Date

        If (Facturer.L_InfosDroits_AMC.Text = "DROITS OUVERTS") Then av_AM_Touvert = True Else av_AM_Touvert = False

        dateDebutDroitAMO = ""
        tmpDebutDroit = ""
        DateFinDroitAMO = ""
        dateDebutDroitAMO = Facturer.Dt_DateDroitDeb.Text
        ' The start date is parsed, written out as day/month/year, parsed again, then formatted as
        ' MM/dd/yyyy for Access. The second parse reads the text in the current culture, so the
        ' round trip keeps the date only where that culture reads day first.
        A_dateTmp = Convert.ToDateTime(dateDebutDroitAMO)
        tmpDebutDroit = A_dateTmp.Day & "/" & A_dateTmp.Month & "/" & A_dateTmp.Year

        A_dateTmp = Convert.ToDateTime(tmpDebutDroit)
        tmpDebutDroit = Format(A_dateTmp.Month, "00") & "/" & Format(A_dateTmp.Day, "00") & "/" & Format(A_dateTmp.Year, "0000")

        DateFinDroitAMO = Facturer.Dt_DateDroitFin.Text
        A_dateTmp = Convert.ToDateTime(DateFinDroitAMO)
        DateFinDroitAMO = Format(A_dateTmp.Month, "00") & "/" & Format(A_dateTmp.Day, "00") & "/" & Format(A_dateTmp.Year, "0000")

        ' Val turns the selected exemption value into a number, so an empty selection is written
        ' as 0 in the SQL.
        JustificationExo = Val(Facturer.Cb_Exonerations.SelectedValue)

        natureAssurance = Facturer.Cb_NatureAssurance.SelectedValue

        topAlsaceMoselle = Facturer.Chb_TopAlsaceMoselle.Checked
        migrant = Facturer.Chb_Migrant.Checked

        modeSecur = Val(Facturer.Cb_modeSecur.SelectedValue)
        servicedefaut = Facturer.Cb_ServiceAMO.SelectedValue

        pieceJustifAMO = Facturer.Cb_AttestationAMO.SelectedValue
        pieceJustifAMC = Facturer.Cb_AttestationAMC.SelectedValue

        topALD = Facturer.Chb_PatientALD.Checked

        ' The four statements differ only at their end. With modes 1 and 4, the ALD checkbox sets
        ' ALD to -1 with justification '4', or to 0 with justification '0'. With other modes both
        ' ALD columns are left as they are. Every branch ends with the same WHERE, with Lien as a
        ' literal and Type_Dossier as the last parameter.
        If topALD = False Then
            Select Case modeSecur
                Case 1, 4 'Cas AT, en utilisant la mode non modifiable
                    Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.migrant = " & migrant & ", Sesam_Vitale.modeSecur = " & modeSecur & ", Sesam_Vitale.codeSrvAMOBenef = ?, " & _
                        "Sesam_Vitale.pieceJustifAMO = ?, Sesam_Vitale.pieceJustifAMC = ?, Sesam_Vitale.droitsOuvertsAMO = " & droitsAMCopen & ", " & _
                        "Sesam_Vitale.droitsOuvertsAMC = " & av_AM_Touvert & ", Sesam_Vitale.dateDebutDroitAMO = #" & tmpDebutDroit & "#, Sesam_Vitale.dateFinDroitAMO = #" & DateFinDroitAMO & "#, " & _
                        "Sesam_Vitale.JustificationExo = " & JustificationExo & ", Sesam_Vitale.natureAssurance = ?, Sesam_Vitale.topAlsaceMoselle = " & topAlsaceMoselle & ", Sesam_Vitale.ALD = 0, Sesam_Vitale.JustificationExoneration = '0' "
                    Support_Txt = Support_Txt & Sql
                    Sql = Support_Txt & "WHERE (((Sesam_Vitale.Lien)=" & Lien & ") " & _
                            "AND ((Sesam_Vitale.Type_Dossier)=?));"
                Case Else
                    Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.migrant = " & migrant & ", Sesam_Vitale.modeSecur = " & modeSecur & ", Sesam_Vitale.codeSrvAMOBenef = ?, " & _
                        "Sesam_Vitale.pieceJustifAMO = ?, Sesam_Vitale.pieceJustifAMC = ?, Sesam_Vitale.droitsOuvertsAMO = " & droitsAMCopen & ", " & _
                        "Sesam_Vitale.droitsOuvertsAMC = " & av_AM_Touvert & ", Sesam_Vitale.dateDebutDroitAMO = #" & tmpDebutDroit & "#, Sesam_Vitale.dateFinDroitAMO = #" & DateFinDroitAMO & "#, " & _
                        "Sesam_Vitale.JustificationExo = " & JustificationExo & ", Sesam_Vitale.natureAssurance = ?, Sesam_Vitale.topAlsaceMoselle = " & topAlsaceMoselle & " "
                    Support_Txt = Support_Txt & Sql
                    Sql = Support_Txt & "WHERE (((Sesam_Vitale.Lien)=" & Lien & ") " & _
                            "AND ((Sesam_Vitale.Type_Dossier)=?));"
            End Select
        Else
            Select Case modeSecur
                Case 1, 4 'Cas AT, en utilisant la mode non modifiable
                    Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.migrant = " & migrant & ", Sesam_Vitale.modeSecur = " & modeSecur & ", Sesam_Vitale.codeSrvAMOBenef = ?, " & _
                        "Sesam_Vitale.pieceJustifAMO = ?, Sesam_Vitale.pieceJustifAMC = ?, Sesam_Vitale.droitsOuvertsAMO = " & droitsAMCopen & ", " & _
                        "Sesam_Vitale.droitsOuvertsAMC = " & av_AM_Touvert & ", Sesam_Vitale.dateDebutDroitAMO = #" & tmpDebutDroit & "#, Sesam_Vitale.dateFinDroitAMO = #" & DateFinDroitAMO & "#, " & _
                        "Sesam_Vitale.JustificationExo = " & JustificationExo & ", Sesam_Vitale.natureAssurance = ?, Sesam_Vitale.topAlsaceMoselle = " & topAlsaceMoselle & ", Sesam_Vitale.ALD = -1, Sesam_Vitale.JustificationExoneration = '4' "
                    Support_Txt = Support_Txt & Sql
                    Sql = Support_Txt & "WHERE (((Sesam_Vitale.Lien)=" & Lien & ") " & _
                            "AND ((Sesam_Vitale.Type_Dossier)=?));"
                Case Else
                    Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.migrant = " & migrant & ", Sesam_Vitale.modeSecur = " & modeSecur & ", Sesam_Vitale.codeSrvAMOBenef = ?, " & _
                        "Sesam_Vitale.pieceJustifAMO = ?, Sesam_Vitale.pieceJustifAMC = ?, Sesam_Vitale.droitsOuvertsAMO = " & droitsAMCopen & ", " & _
                        "Sesam_Vitale.droitsOuvertsAMC = " & av_AM_Touvert & ", Sesam_Vitale.dateDebutDroitAMO = #" & tmpDebutDroit & "#, Sesam_Vitale.dateFinDroitAMO = #" & DateFinDroitAMO & "#, " & _
                        "Sesam_Vitale.JustificationExo = " & JustificationExo & ", Sesam_Vitale.natureAssurance = ?, Sesam_Vitale.topAlsaceMoselle = " & topAlsaceMoselle & " "
                    Support_Txt = Support_Txt & Sql
                    Sql = Support_Txt & "WHERE (((Sesam_Vitale.Lien)=" & Lien & ") " & _
                            "AND ((Sesam_Vitale.Type_Dossier)=?));"
            End Select
        End If

        logs_prilavo("Update_Nature_AssuranceFacture - " & Sql)

        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql
        ' These five bindings follow the "?" order shared by all four statements: service code,
        ' AMO document, AMC document, nature, then Type_Dossier. Concatenating with "" sends an
        ' empty string when a combo has no selected value.
        Cmd.Parameters.AddWithValue("?", "" & servicedefaut)
        Cmd.Parameters.AddWithValue("?", "" & pieceJustifAMO)
        Cmd.Parameters.AddWithValue("?", "" & pieceJustifAMC)
        Cmd.Parameters.AddWithValue("?", "" & natureAssurance)
        Cmd.Parameters.AddWithValue("?", Support_AT)
        Try
            Connection.Open()
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            logs_prilavo("Update_Nature_AssuranceFacture - Sortie OK")
            Update_Nature_AssuranceFacture = True
        Catch ex As Exception
            Connection.Close()
            logs_prilavo("Update_Nature_AssuranceFacture - Sortie Erreur")
            Update_Nature_AssuranceFacture = False
        End Try
    End Function

    ''' <summary>
    ''' Reads three shop settings from the Paramètres row whose Nu is 1: the social security ceiling
    ''' (PlafondSécu, as a number), the advance mode flag and Date_Rac0. PMSS is set to 0 whenever
    ''' no row is read or the read fails.
    ''' </summary>
    Public Function search_InfosMagasins(ByRef PMSS, ByRef ModeAvance, ByRef DateRac0)
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Sql As String
        Sql = ""
        Dim Support_AT As String = ""

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Support_AT = Accueil.Zt_Option2.Text

        Sql = "SELECT Paramètres.* FROM Paramètres WHERE (((Paramètres.Nu)=1));"

        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()

        While LPPReader.Read()
            Try
                ' Val turns the column into a number. A null (read as "") or non-numeric text
                ' gives 0.
                PMSS = Val(nzdbnull(LPPReader("PlafondSécu"), ""))
                ModeAvance = nzdbnull(LPPReader("ModeAvance"), False)
                ' A null Date_Rac0 is handed back as Nothing, which is the minimum date when the
                ' caller's variable is a Date.
                DateRac0 = nzdbnull(LPPReader("Date_Rac0"), Nothing)
                LPPReader.Close()
                Connection.Close()
                search_InfosMagasins = True
            Catch ex As Exception
                PMSS = 0
                MsgBox(ex.Message)
                LPPReader.Close()
                Connection.Close()
                search_InfosMagasins = False
            End Try
            Exit Function
        End While
        PMSS = 0
        LPPReader.Close()
        Connection.Close()
        search_InfosMagasins = False
    End Function

    ''' <summary>
    ''' Hands out the next invoice number. It reads the counter into nuFacture and writes nuFacture
    ''' + 1, returned in new_numero. If the read fails, new_numero is 0 and nothing is written.
    ''' It returns False when no row was written.
    ''' </summary>
    Public Function Insert_Numero_Facture(ByRef nuFacture, ByRef new_numero)
        Dim Sql, Support_Txt As String
        If get_Numero_Facture(nuFacture) = False Then
            new_numero = 0
            Insert_Numero_Facture = False
            Exit Function
        End If
        new_numero = Val(nuFacture) + 1

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        ' The WHERE repeats the value just read, so the counter only moves if nobody changed it in
        ' between. For example, a read of 41 writes 42 only where NumeroFacture is still 41; if
        ' another writer already stored 42, no row matches.
        Sql = "UPDATE T_NumFacture SET T_NumFacture.NumeroFacture = " & new_numero & " WHERE (((T_NumFacture.NumeroFacture)=" & Val(nuFacture) & "));"
        Support_Txt = ""
        Dim Cmd As System.Data.OleDb.OleDbCommand = Connection.CreateCommand()
        Cmd.CommandText = Sql
        Try
            Connection.Open()
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            ' RecordsAffected is read after the reader is closed. It gives the number of rows the
            ' UPDATE changed, so a counter changed by someone else since the read returns False.
            Insert_Numero_Facture = (LPPReader.RecordsAffected > 0)
        Catch ex As Exception
            Connection.Close()
            Insert_Numero_Facture = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the counter like Insert_Numero_Facture and writes counter + 1 inside a transaction,
    ''' with the same guard that the stored value is unchanged. The result is True whenever no
    ''' exception is raised, even if no row matched.
    ''' </summary>
    Public Function Insert_Numero_Factur_tr(ByRef nuFacture, ByRef new_numero)
        Dim Sql, Support_Txt As String
        If get_Numero_Facture(nuFacture) = False Then
            new_numero = 0
            Insert_Numero_Factur_tr = False
            Exit Function
        End If
        new_numero = Val(nuFacture) + 1

        Dim transaction As OleDbTransaction = Nothing

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Sql = "UPDATE T_NumFacture SET T_NumFacture.NumeroFacture = " & new_numero & " WHERE (((T_NumFacture.NumeroFacture)=" & Val(nuFacture) & "));"
        Support_Txt = ""
        Dim Cmd As System.Data.OleDb.OleDbCommand = Connection.CreateCommand()
        Cmd.CommandText = Sql
        Try
            Connection.Open()
            ' The transaction covers only the first UPDATE. It is committed before the second
            ' command on the same text runs.
            transaction = Connection.BeginTransaction()
            Dim command As OleDbCommand = New OleDbCommand(Sql, Connection, transaction)
            command.ExecuteNonQuery()
            transaction.Commit()
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            Insert_Numero_Factur_tr = True
        Catch ex As DBConcurrencyException
            ' Only DBConcurrencyException is caught here. Any other exception leaves the method
            ' with the connection still open.
            transaction.Rollback()
            Insert_Numero_Factur_tr = False
        End Try
    End Function

    ''' <summary>
    ''' Puts the NumeroFacture of the first T_NumFacture row into nuFacture. The query has no WHERE,
    ''' so the table is expected to hold a single counter row. Returns False when the table is empty
    ''' or the read fails.
    ''' </summary>
    Public Function get_Numero_Facture(ByRef nuFacture)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Csql As String = ""
        Dim Ccontrat As String = ""

        Csql = "SELECT T_NumFacture.NumeroFacture FROM T_NumFacture; "

        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                ' A null counter is returned as "", which the callers turn into 0 through Val, so
                ' the next number would be 1.
                nuFacture = nzdbnull(LPPReader("NumeroFacture"), "")
                Connection.Close()
                LPPReader.Close()
                get_Numero_Facture = True
            Catch
                LPPReader.Close()
                Connection.Close()
                get_Numero_Facture = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        get_Numero_Facture = False
    End Function

    ''' <summary>
    ''' Reads the contract whose N° is idContrat and returns its insurer link (Lien) and its
    ''' Contrat_Cmu flag through the ByRef arguments. A null Lien gives 0 and a null flag gives
    ''' False. idContrat is concatenated as a numeric literal.
    ''' </summary>
    Public Function Search_Infos_Contrats(ByRef idContrat, ByRef Contrat_Cmu, ByRef IdMutuelle)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim CtypeMut As String = ""
        Dim Csql As String = ""
        CtypeMut = ""

        Csql = "SELECT [Contrat Mutuelles].* FROM [Contrat Mutuelles] WHERE ((([Contrat Mutuelles].N°)=" & idContrat & ")); "

        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                IdMutuelle = nzdbnull(LPPReader("Lien"), 0)
                Contrat_Cmu = nzdbnull(LPPReader("Contrat_Cmu"), False)
                Connection.Close()
                LPPReader.Close()
                Search_Infos_Contrats = True
            Catch
                LPPReader.Close()
                Connection.Close()
                Search_Infos_Contrats = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        Search_Infos_Contrats = False
    End Function

    ''' <summary>
    ''' Looks up a prescriber by exact name and returns its numbers, structure id, convention and
    ''' tariff codes through ByRef arguments. The stored numeric type becomes a one-letter code.
    ''' Missing or zero speciality codes are replaced by "15". Returns True only when the first
    ''' matching row was read.
    ''' </summary>
    Public Function Search_Prescripteur_Executant_byname(ByRef nomPrescripteur, ByRef numIdentPresc, ByRef numRPPSpresc, ByRef typePresc, ByRef topPrescSNCF, ByRef codeSpecPresc, ByRef codeConvExec, ByRef zoneTarifExec, ByRef identStructExec)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Csql As String = ""
        Dim prescSNCF As String = ""
        prescSNCF = ""

        Dim typePrescripteur As Byte = 1

        ' The name passes through Protected_Quote before it is placed between single quotes. Only
        ' exact name matches are found.
        Csql = "SELECT Prescripteurs.* FROM Prescripteurs WHERE (((Prescripteurs.Prescripteur)='" & Protected_Quote(nomPrescripteur) & "')); "

        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                numIdentPresc = nzdbnull(LPPReader("Numéro"), "")
                numRPPSpresc = nzdbnull(LPPReader("Numero_RPPS"), "")
                typePrescripteur = nzdbnull(LPPReader("typePrescripteur"), 1)
                codeConvExec = nzdbnull(LPPReader("codeConvention"), "")
                zoneTarifExec = nzdbnull(LPPReader("codeTarif"), "")
                identStructExec = nzdbnull(LPPReader("numIdentStructExec"), "")

                ' The stored type becomes a letter: 0 and 1 give "L", 2 gives "S", and any other
                ' value gives "B". A null type falls back to 1 and so gives "L".
                Select Case typePrescripteur
                    Case 0, 1
                        typePresc = "L"
                    Case 2
                        typePresc = "S"
                    Case Else
                        typePresc = "B"
                End Select

                ' A null agreeSNCF is reported as True.
                topPrescSNCF = nzdbnull(LPPReader("agreeSNCF"), True)
                codeSpecPresc = nzdbnull(LPPReader("codeSpecialite"), "15")
                ' Any speciality whose Val is 0, such as "", "00" or text that does not start with
                ' a digit, is replaced by "15". A stored "15" is also kept.
                If Val(codeSpecPresc) = 0 Then codeSpecPresc = "15"
                Connection.Close()
                LPPReader.Close()
                Search_Prescripteur_Executant_byname = True
            Catch
                LPPReader.Close()
                Connection.Close()
                Search_Prescripteur_Executant_byname = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        Search_Prescripteur_Executant_byname = False
    End Function

    ''' <summary>
    ''' Same lookup and mappings as Search_Prescripteur_Executant_byname, keyed on the prescriber's
    ''' N° instead of the name. idPersonne is concatenated as a numeric literal, so it must be
    ''' numeric text.
    ''' </summary>
    Public Function Search_Prescripteur_Executant_byid(ByRef idPersonne, ByRef numIdentPresc, ByRef numRPPSpresc, ByRef typePresc, ByRef topPrescSNCF, ByRef codeSpecPresc, ByRef codeConvExec, ByRef zoneTarifExec, ByRef identStructExec)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Csql As String = ""
        Dim prescSNCF As String = ""
        prescSNCF = ""

        Dim typePrescripteur As Byte = 1

        Csql = "SELECT Prescripteurs.* FROM Prescripteurs WHERE (((Prescripteurs.N°)=" & idPersonne & ")); "

        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                numIdentPresc = nzdbnull(LPPReader("Numéro"), "")
                numRPPSpresc = nzdbnull(LPPReader("Numero_RPPS"), "")
                typePrescripteur = nzdbnull(LPPReader("typePrescripteur"), 1)
                codeConvExec = nzdbnull(LPPReader("codeConvention"), "")
                zoneTarifExec = nzdbnull(LPPReader("codeTarif"), "")
                identStructExec = nzdbnull(LPPReader("numIdentStructExec"), "")

                Select Case typePrescripteur
                    Case 0, 1
                        typePresc = "L"
                    Case 2
                        typePresc = "S"
                    Case Else
                        typePresc = "B"
                End Select

                topPrescSNCF = nzdbnull(LPPReader("agreeSNCF"), True)
                codeSpecPresc = nzdbnull(LPPReader("codeSpecialite"), "15")
                If Val(codeSpecPresc) = 0 Then codeSpecPresc = "15"
                Connection.Close()
                LPPReader.Close()
                Search_Prescripteur_Executant_byid = True
            Catch
                LPPReader.Close()
                Connection.Close()
                Search_Prescripteur_Executant_byid = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        Search_Prescripteur_Executant_byid = False
    End Function

    ''' <summary>
    ''' Returns True when the current dossier's Sesam_Vitale row exists and both end-of-maternity
    ''' dates can be read. A null date falls back to 1/1/2000. A read error shows the exception text
    ''' and returns False.
    ''' </summary>
    Public Function search_InfosMaternite()
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Sql, Support_AT As String
        Dim dateFinMaternityTheo As DateTime
        Dim dateFinMaternityForcee As DateTime

        Sql = ""
        Support_AT = ""

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Support_AT = Accueil.Zt_Option2.Text

        Sql = "SELECT Sesam_Vitale.* FROM Sesam_Vitale WHERE (((Sesam_Vitale.Type_Dossier)=?) AND ((Sesam_Vitale.Lien)=" & Val(Accueil.Zt_Option1.Text) & "));"

        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql
        Cmd.Parameters.AddWithValue("?", Support_AT)

        Connection.Open()
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()

        While LPPReader.Read()
            Try
                dateFinMaternityForcee = nzdbnull(LPPReader("dateFinMForcee"), #1/1/2000#)
                dateFinMaternityTheo = nzdbnull(LPPReader("dateFinMTheo"), #1/1/2000#)
                LPPReader.Close()
                Connection.Close()
                search_InfosMaternite = True
            Catch ex As Exception
                MsgBox(ex.Message)
                LPPReader.Close()
                Connection.Close()
                search_InfosMaternite = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        search_InfosMaternite = False
    End Function

    ''' <summary>
    ''' Saves the exemption returned with an invoice into the current Sesam_Vitale row. In "DEGRADE"
    ''' mode the numeric cleLibelleTaux goes into JustificationExo. In every other mode CodeETM goes
    ''' into JustificationExoneration as text. Returns True when the UPDATE ran.
    ''' </summary>
    Public Function Update_NatureAssurance_Retour_Facture(ByRef modeSecur, ByRef CodeETM, ByRef cleLibelleTaux)
        Dim Support_AT, Sql As String
        Dim Lien As Long
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim SqlParams As New List(Of Object)

        Dim feuilletAT As Boolean
        Support_AT = ""
        Lien = Val(Accueil.Zt_Option1.Text)
        Support_AT = Accueil.Zt_Option2.Text

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Sql = ""

        Dim TmodeSecur As Byte = 0
        Select Case modeSecur
            'Cas sur ETM
            Case "DEGRADE"
                ' Val makes cleLibelleTaux a numeric literal, so empty or non-numeric input is
                ' written as 0.
                Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.JustificationExo = " & Val(cleLibelleTaux) & " "
                'Cas sur identité patient
            Case Else
                Sql = "UPDATE Sesam_Vitale SET Sesam_Vitale.JustificationExoneration = ? "
                SqlParams.Add("" & CodeETM)
        End Select

        Sql = Sql & "WHERE (((Sesam_Vitale.Type_Dossier)=?) " & _
                  "AND ((Sesam_Vitale.Lien)=" & Lien & "));"
        ' Type_Dossier is queued after the optional CodeETM, matching the order of the "?" marks
        ' in the final text.
        SqlParams.Add(Support_AT)

        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql
        For Each SqlParam As Object In SqlParams
            Cmd.Parameters.AddWithValue("?", SqlParam)
        Next
        Try
            Connection.Open()
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            Update_NatureAssurance_Retour_Facture = True
        Catch ex As Exception
            Connection.Close()
            Update_NatureAssurance_Retour_Facture = False
        End Try
    End Function

    ''' <summary>
    ''' Finds a glasses invoice by number and edition date, and returns the client's surname and
    ''' first name with the technical file id (N°) and client id (Lien). The number is reduced to a
    ''' Long through Val. d_fact must be yyyyMMdd text.
    ''' </summary>
    Public Function search_facture_Lunettes(ByRef n_fact, ByRef d_fact, ByRef Nom_c, ByRef Prenom_c, ByRef idDossier, ByRef IdClient)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Csql As String = ""
        Dim numero_fact As Long = Val(n_fact)
        Dim date_fact As String = ""

        ' Characters 4–5, 6–7 and 0–3 of d_fact are reordered into MM/dd/yyyy for the Access
        ' literal. Text shorter than 8 characters throws before the database is opened.
        date_fact = d_fact.Substring(4, 2) & "/" & d_fact.Substring(6, 2) & "/" & d_fact.Substring(0, 4)

        ' The INNER JOIN drops invoices whose Lien has no matching client, so such invoices are
        ' reported as not found.
        Csql = "SELECT [Fiche Technique Optique].[NUMERO FACTURE], [Saisie des Clients].Nom, [Saisie des Clients].Prénom, [Fiche Technique Optique].N°, [Fiche Technique Optique].[Facture Editée le], [Fiche Technique Optique].[Lien] " & _
             "FROM [Fiche Technique Optique] INNER JOIN [Saisie des Clients] ON [Fiche Technique Optique].Lien = [Saisie des Clients].N° " & _
             "WHERE ((([Fiche Technique Optique].[NUMERO FACTURE])=" & numero_fact & ") " & _
             "AND (([Fiche Technique Optique].[Facture Editée le])=#" & date_fact & "#));"
        logs_prilavo("search_facture_Lunettes - " & Csql)
        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()

        While LPPReader.Read()
            Try
                Nom_c = nzdbnull(LPPReader("Nom"), "")
                Prenom_c = nzdbnull(LPPReader("Prénom"), 0)
                idDossier = nzdbnull(LPPReader("N°"), 0)
                IdClient = nzdbnull(LPPReader("Lien"), 0)

                LPPReader.Close()
                Connection.Close()
                search_facture_Lunettes = True
            Catch
                Nom_c = ""
                Prenom_c = ""
                idDossier = 0
                LPPReader.Close()
                Connection.Close()
                search_facture_Lunettes = False
            End Try
            Exit Function
        End While
        ' The final close is wrapped so that a failure while closing still ends in a plain False.
        Try
            LPPReader.Close()
            Connection.Close()
        Catch ex As Exception

        End Try
        search_facture_Lunettes = False
    End Function

    ''' <summary>
    ''' Reads the edition date and prescriber of one glasses invoice, selected by file id and
    ''' invoice number, on a connection created here. It does not use the module-level Connection
    ''' and does not change that object's state. Returns True when the row was read.
    ''' </summary>
    Public Function search_facture_Lunettes_byid_nofact(ByRef no_fact, ByRef idDossier, ByRef DateEdFact, ByRef Prescripteur)
        Dim cnx As New System.Data.OleDb.OleDbConnection
        cnx.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Csql As String = ""
        Dim numero_fact As Long = Val(no_fact)

        Csql = "SELECT [Fiche Technique Optique].[Facture Editée le], [Fiche Technique Optique].[Prescripteur] " & _
            "FROM [Fiche Technique Optique] " & _
            "WHERE ((([Fiche Technique Optique].N°)=" & idDossier & ") " & _
            "AND (([Fiche Technique Optique].[NUMERO FACTURE])=" & numero_fact & "));"
        ' This log line uses the "search_facture_Lunettes" label, the same as the lookup by number
        ' and date.
        logs_prilavo("search_facture_Lunettes - " & Csql)

        cnx.Open()
        Cmd = cnx.CreateCommand()
        Cmd.CommandText = Csql
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()

        While LPPReader.Read()
            Try
                DateEdFact = nzdbnull(LPPReader("Facture Editée le"), "")
                Prescripteur = nzdbnull(LPPReader("Prescripteur"), "")

                LPPReader.Close()
                search_facture_Lunettes_byid_nofact = True
            Catch ex As Exception
                DateEdFact = Nothing
                LPPReader.Close()
                cnx.Close()
                search_facture_Lunettes_byid_nofact = False
            End Try

            Exit Function
        End While
        LPPReader.Close()
        cnx.Close()
        search_facture_Lunettes_byid_nofact = False
    End Function

    ''' <summary>
    ''' Same lookup as search_facture_Lunettes, run on [Fiche Technique Lentille] for contact-lens
    ''' invoices. A read error also shows the exception text in a message box.
    ''' </summary>
    Public Function search_facture_Lentilles(ByRef n_fact, ByRef d_fact, ByRef Nom_c, ByRef Prenom_c, ByRef idDossier, ByRef idclient)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Csql As String = ""
        Dim numero_fact As Long = Val(n_fact)
        Dim date_fact As String = ""

        ' d_fact must be yyyyMMdd text of at least 8 characters. It is reordered into MM/dd/yyyy
        ' for the Access literal.
        date_fact = d_fact.Substring(4, 2) & "/" & d_fact.Substring(6, 2) & "/" & d_fact.Substring(0, 4)

        Csql = "SELECT [Fiche Technique Lentille].[NUMERO FACTURE], [Saisie des Clients].Nom, [Saisie des Clients].Prénom, [Fiche Technique Lentille].N°, [Fiche Technique Lentille].[Facture Editée le], [Fiche Technique Lentille].[Lien] " & _
             "FROM [Fiche Technique Lentille] INNER JOIN [Saisie des Clients] ON [Fiche Technique Lentille].Lien = [Saisie des Clients].N° " & _
             "WHERE ((([Fiche Technique Lentille].[NUMERO FACTURE])=" & numero_fact & ") " & _
             "AND (([Fiche Technique Lentille].[Facture Editée le])=#" & date_fact & "#));"

        logs_prilavo("search_facture_Lentilles - " & Csql)

        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()

        While LPPReader.Read()
            Try
                Nom_c = nzdbnull(LPPReader("Nom"), "")
                Prenom_c = nzdbnull(LPPReader("Prénom"), 0)
                idDossier = nzdbnull(LPPReader("N°"), 0)
                idclient = nzdbnull(LPPReader("Lien"), 0)

                LPPReader.Close()
                Connection.Close()
                search_facture_Lentilles = True
            Catch ex As Exception
                Nom_c = ""
                Prenom_c = ""
                idDossier = 0
                MsgBox(ex.Message)
                LPPReader.Close()
                Connection.Close()
                search_facture_Lentilles = False
            End Try
            Exit Function
        End While
        Try
            LPPReader.Close()
            Connection.Close()
        Catch ex As Exception

        End Try
        search_facture_Lentilles = False
    End Function

    ''' <summary>
    ''' Lens counterpart of search_facture_Lunettes_byid_nofact. It runs on its own OleDbConnection
    ''' and selects the row by file id and invoice number.
    ''' </summary>
    Public Function search_facture_Lentilles_byid_nofact(ByRef no_fact, ByRef idDossier, ByRef DateEdFact, ByRef Prescripteur)
        Dim cnx As New System.Data.OleDb.OleDbConnection
        cnx.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Csql As String = ""
        Dim numero_fact As Long = Val(no_fact)

        Csql = "SELECT [Fiche Technique Lentille].[Facture Editée le], [Fiche Technique Lentille].[Prescripteur] " & _
            "FROM [Fiche Technique Lentille] " & _
            "WHERE ((([Fiche Technique Lentille].N°)=" & idDossier & ") " & _
            "AND (([Fiche Technique Lentille].[NUMERO FACTURE])=" & numero_fact & "));"
        ' The logged label is "search_facture_Lunettes" here too, so lens queries appear under
        ' that name in the log.
        logs_prilavo("search_facture_Lunettes - " & Csql)

        cnx.Open()
        Cmd = cnx.CreateCommand()
        Cmd.CommandText = Csql
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()

        While LPPReader.Read()
            Try
                DateEdFact = nzdbnull(LPPReader("Facture Editée le"), "")
                Prescripteur = nzdbnull(LPPReader("Prescripteur"), "")
                LPPReader.Close()
                search_facture_Lentilles_byid_nofact = True
            Catch ex As Exception
                DateEdFact = Nothing
                LPPReader.Close()
                cnx.Close()
                search_facture_Lentilles_byid_nofact = False
            End Try

            Exit Function
        End While
        LPPReader.Close()
        cnx.Close()
        search_facture_Lentilles_byid_nofact = False
    End Function

    ''' <summary>
    ''' Returns only the identification number (Numéro) of the prescriber whose name matches
    ''' exactly. It works on a connection created here rather than the module-level Connection.
    ''' Returns False when no row matches or the read fails.
    ''' </summary>
    Public Function Search_Prescripteur_Executant_byname_cnx(ByRef nomPrescripteur, ByRef numIdentPresc)
        Dim cnx As New System.Data.OleDb.OleDbConnection
        cnx.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Csql As String = ""
        Dim prescSNCF As String = ""
        prescSNCF = ""

        Dim typePrescripteur As Byte = 1

        Csql = "SELECT Prescripteurs.* FROM Prescripteurs WHERE (((Prescripteurs.Prescripteur)='" & Protected_Quote(nomPrescripteur) & "')); "

        Dim Cmd As System.Data.OleDb.OleDbCommand = cnx.CreateCommand()
        Cmd.CommandText = Csql

        cnx.Open()
        Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
        While LPPReader.Read()
            Try
                numIdentPresc = nzdbnull(LPPReader("Numéro"), "")
                LPPReader.Close()
                cnx.Close()
                Search_Prescripteur_Executant_byname_cnx = True
            Catch ex As Exception
                LPPReader.Close()
                cnx.Close()
                Search_Prescripteur_Executant_byname_cnx = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        cnx.Close()
        Search_Prescripteur_Executant_byname_cnx = False
    End Function

    ''' <summary>
    ''' Reads the insurer payment already recorded (Paiement_RC) for an invoice. Only lines whose
    ''' insurer total is above zero are considered. The first matching line wins and a null payment
    ''' gives 0.
    ''' </summary>
    Public Function getMontant_AMC(ByRef nuFacture, ByRef totencours)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Csql As String = ""
        Dim typeConvention As String = ""
        Csql = ""
        typeConvention = ""
        ' NumFacture is a text column, so the number is normalised before being quoted. For
        ' example "00123" becomes Val 123 and then the text "123". A number stored with leading
        ' zeros would therefore not match.
        Csql = "SELECT [Bordereau Mutuelle].Paiement_RC FROM [Bordereau Mutuelle] WHERE ((([TotalMutuelle])>0) AND (([Bordereau Mutuelle].NumFacture)='" & Trim(Val(nuFacture)) & "'));"

        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                totencours = nzdbnull(LPPReader("Paiement_RC"), 0)
                Connection.Close()
                LPPReader.Close()
                getMontant_AMC = True
            Catch
                LPPReader.Close()
                Connection.Close()
                getMontant_AMC = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        getMontant_AMC = False
    End Function

    ''' <summary>
    ''' Records an insurer's answer on an invoice's [Bordereau Mutuelle] line. A payment ("P")
    ''' stores the amount, ticks Pointage, dates it today and stores the reason and label. A
    ''' rejection ("R") stores only the label and reason. "D", "A" and "" continue to the execution
    ''' block with no SQL built. Any other code returns True without touching the database.
    ''' </summary>
    Public Function Update_Bordereau_AMC(ByRef numFacture, ByRef Montant, ByRef TraitementOrg, ByRef typeRetour, ByRef norme, ByRef libelleRejet)
        Dim nMontant As Double = CDbl(Montant)
        Dim Sql, retour As String
        Dim typeTrait As String = TraitementOrg
        Dim transaction As OleDbTransaction = Nothing
        Dim LPPparam As String
        Dim SqlParams As New List(Of Object)

        ' For norme 576 the return type decides the treatment: "RJ" becomes rejection, "RP"
        ' becomes payment, and anything else becomes "A". For other normes TraitementOrg is used
        ' as given.
        If Val(norme) = 576 Then
            Select Case typeRetour
                Case "RJ"
                    typeTrait = "R"
                Case "RP"
                    typeTrait = "P"
                Case Else
                    typeTrait = "A"
            End Select
        End If

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Sql = ""
        Select Case typeTrait
            Case "P"
                Sql = "UPDATE [Bordereau Mutuelle] SET [Bordereau Mutuelle].Paiement_RC = ?, [Bordereau Mutuelle].Pointage = -1, " & _
                        "[Bordereau Mutuelle].Motif = ?, [Bordereau Mutuelle].Date_pointage = Date(), [Bordereau Mutuelle].Libel_Rejet = ? WHERE ((([Bordereau Mutuelle].NumFacture)='" & Trim(Val(numFacture)) & "') AND (([Bordereau Mutuelle].TotalMutuelle)>=?));"
                ' The amount appears twice: once as the new Paiement_RC and once in the WHERE. The
                ' line is updated only if its TotalMutuelle is at least the amount paid. For
                ' example, 80 paid against a total of 100 updates the line, while 80 against 60
                ' leaves it as it was.
                SqlParams.Add(nMontant)
                SqlParams.Add("" & TraitementOrg)
                SqlParams.Add("" & libelleRejet)
                SqlParams.Add(nMontant)

            Case "R"
                ' Montant is ByRef, so a rejection also resets the caller's amount to 0.
                Montant = 0
                Sql = "UPDATE [Bordereau Mutuelle] SET [Bordereau Mutuelle].Libel_Rejet = '" & Protected_Quote(libelleRejet) & "', [Bordereau Mutuelle].Motif = ? WHERE ((([Bordereau Mutuelle].NumFacture)='" & Trim(Val(numFacture)) & "') AND (([Bordereau Mutuelle].TotalMutuelle)>=0));"
                SqlParams.Add("" & TraitementOrg)
            Case "D", "A", ""

            Case Else
                Update_Bordereau_AMC = True
                Exit Function
        End Select

        retour = ""
        Dim Cmd As System.Data.OleDb.OleDbCommand = Connection.CreateCommand()
        Cmd.CommandText = Sql
        For Each SqlParam As Object In SqlParams
            Cmd.Parameters.AddWithValue("?", SqlParam)
        Next
        Try
            Connection.Open()
            ' Parameters are added twice because two commands run the same text: the transactional
            ' command and Cmd, and each needs its own bound values in "?" order.
            transaction = Connection.BeginTransaction()
            Dim command As OleDbCommand = New OleDbCommand(Sql, Connection, transaction)
            For Each SqlParam As Object In SqlParams
                command.Parameters.AddWithValue("?", SqlParam)
            Next
            command.ExecuteNonQuery()
            transaction.Commit()
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            Update_Bordereau_AMC = True
        Catch ex As Exception
            ' The transaction is rolled back only if it was started. A failure in Connection.Open
            ' leaves it as Nothing.
            If transaction IsNot Nothing Then transaction.Rollback()
            Connection.Close()
            Update_Bordereau_AMC = False
        End Try
    End Function

    ''' <summary>
    ''' AMO counterpart of getMontant_AMC. It reads Paiement_RO from the first line of the invoice
    ''' whose TotalCPAM plus TotalTmoCPAM is above zero, with the same text normalisation of the
    ''' invoice number.
    ''' </summary>
    Public Function getMontant_AMO(ByRef nuFacture, ByRef totencours)
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim Csql As String = ""
        Dim typeConvention As String = ""
        Csql = ""
        typeConvention = ""

        Csql = "SELECT [Bordereau Mutuelle].Paiement_RO FROM [Bordereau Mutuelle] WHERE ((([TotalCPAM]+[TotalTmoCPAM])>0) AND (([Bordereau Mutuelle].NumFacture)='" & Trim(Val(nuFacture)) & "'));"

        Dim LPPCmd As OleDbCommand = Connection.CreateCommand()
        LPPCmd.CommandText = Csql

        Connection.Open()
        Dim LPPReader As OleDbDataReader = LPPCmd.ExecuteReader()

        While LPPReader.Read()
            Try
                totencours = nzdbnull(LPPReader("Paiement_RO"), 0)
                Connection.Close()
                LPPReader.Close()
                getMontant_AMO = True
            Catch
                LPPReader.Close()
                Connection.Close()
                getMontant_AMO = False
            End Try
            Exit Function
        End While
        LPPReader.Close()
        Connection.Close()
        getMontant_AMO = False
    End Function

    ''' <summary>
    ''' AMO counterpart of Update_Bordereau_AMC. It records the payment in Paiement_RO, and the line
    ''' qualifies when TotalCPAM plus TotalTmoCPAM is at least the amount. The norme 576 remapping,
    ''' the rejection branch and the early True for unknown codes work the same way.
    ''' </summary>
    Public Function Update_Bordereau_AMO(ByRef numFacture, ByRef Montant, ByRef TraitementOrg, ByRef typeRetour, ByRef norme, ByRef libelleRejet)
        Dim nMontant As Double = CDbl(Montant)
        Dim Sql, retour As String
        Dim typeTrait As String = TraitementOrg
        Dim transaction As OleDbTransaction = Nothing
        Dim SqlParams As New List(Of Object)

        If Val(norme) = 576 Then
            Select Case typeRetour
                Case "RJ"
                    typeTrait = "R"
                Case "RP"
                    typeTrait = "P"
                Case Else
                    typeTrait = "A"
            End Select
        End If

        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Sql = ""
        Select Case typeTrait
            Case "P"
                ' The WHERE compares the sum of both AMO totals with the amount. A line with 50 +
                ' 30 accepts a payment up to 80, and a payment of 90 leaves it unchanged.
                Sql = "UPDATE [Bordereau Mutuelle] SET [Bordereau Mutuelle].Paiement_RO = ?, [Bordereau Mutuelle].Pointage = -1, " & _
                        "[Bordereau Mutuelle].Motif = ?, [Bordereau Mutuelle].Date_pointage = Date(), [Bordereau Mutuelle].Libel_Rejet = ? WHERE ((([Bordereau Mutuelle].NumFacture)='" & Trim(Val(numFacture)) & "') AND (([Bordereau Mutuelle].TotalCPAM + [Bordereau Mutuelle].TotalTmoCPAM)>=?));"
                SqlParams.Add(nMontant)
                SqlParams.Add("" & TraitementOrg)
                SqlParams.Add("" & libelleRejet)
                SqlParams.Add(nMontant)

            Case "R"
                Montant = 0
                Sql = "UPDATE [Bordereau Mutuelle] SET [Bordereau Mutuelle].Libel_Rejet = '" & Protected_Quote(libelleRejet) & "', [Bordereau Mutuelle].Motif = ? WHERE ((([Bordereau Mutuelle].NumFacture)='" & Trim(Val(numFacture)) & "') AND (([Bordereau Mutuelle].TotalCPAM + [Bordereau Mutuelle].TotalTmoCPAM)>=0));"
                SqlParams.Add("" & TraitementOrg)
            Case "D", "A", ""

            Case Else
                Update_Bordereau_AMO = True
                Exit Function
        End Select

        retour = ""
        Dim Cmd As System.Data.OleDb.OleDbCommand = Connection.CreateCommand()
        Cmd.CommandText = Sql
        For Each SqlParam As Object In SqlParams
            Cmd.Parameters.AddWithValue("?", SqlParam)
        Next
        Try
            Connection.Open()
            transaction = Connection.BeginTransaction()
            Dim command As OleDbCommand = New OleDbCommand(Sql, Connection, transaction)
            For Each SqlParam As Object In SqlParams
                command.Parameters.AddWithValue("?", SqlParam)
            Next
            command.ExecuteNonQuery()
            transaction.Commit()
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            Update_Bordereau_AMO = True
        Catch ex As Exception
            If transaction IsNot Nothing Then transaction.Rollback()
            Connection.Close()
            Update_Bordereau_AMO = False
        End Try
    End Function

    ''' <summary>
    ''' Marks as settled (Solde = -1) every [Bordereau Mutuelle] line whose three totals are covered
    ''' by the AMO and insurer payments, within one cent. The statement has no invoice filter, so it
    ''' applies to the whole table each time. Returns False when the execution or the commit fails.
    ''' </summary>
    Public Function Update_Pointage()
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Sql, reponse As String
        Dim transaction As OleDbTransaction = Nothing
        Sv_Database.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Sql = ""

        ' CCur rounds each side to currency precision, and the +0.01 tolerance absorbs rounding.
        ' For example, totals of 100.00 against payments of 70.00 + 29.995 compare 100.00 with
        ' 100.005, so the line is marked settled.
        Sql = "UPDATE [Bordereau Mutuelle] SET [Bordereau Mutuelle].Solde = -1 " & _
        "WHERE (((CCur([TotalMutuelle])+CCur([TotalCPAM])+CCur([TotalTmoCPAM]))<=CCur([Paiement_RO]+[Paiement_RC]+0.01)));"
        logs_prilavo("Update_Pointage - " & Sql)


        reponse = ""
        Cmd = Connection.CreateCommand()
        Cmd.CommandText = Sql
        Try
            Connection.Open()
            transaction = Connection.BeginTransaction()
            Dim command1 As OleDbCommand = New OleDbCommand(Sql, Connection, transaction)
            ' Failures of the statement or of the commit close the connection and return False
            ' straight away. They are not rethrown to the outer handler.
            Try
                command1.ExecuteNonQuery()
                Try
                    transaction.Commit()
                Catch ex1 As Exception
                    Connection.Close()
                    Return False
                End Try
            Catch ex01 As Exception
                Connection.Close()
                Return False
            End Try
            Dim LPPReader As OleDbDataReader = Cmd.ExecuteReader()
            LPPReader.Close()
            Connection.Close()
            Update_Pointage = True
        Catch ex As DBConcurrencyException
            ' The outer handler catches only DBConcurrencyException and rolls back the
            ' transaction, which is open by then. Other exceptions escape to the caller.
            transaction.Rollback()
            Update_Pointage = False
        End Try
    End Function

End Module
