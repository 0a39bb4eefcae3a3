' Runs queries and updates against an Access database opened through the ACE OLE DB provider, with
' the file path taken from the Accueil.ZtTmpDb text box. Every function points the shared
' Connection at that path, opens it, runs one statement and closes it again before returning. The
' Delete functions empty [Sélection Verres], Controle_Cat or TALNEVEX_Erreurs in one statement,
' and the insert functions add one row per call to the same tables. The Search functions read the
' first row of T_Etat_Civil, or the T_Lunettes or T_Lentilles record chosen by Accueil fields, and
' pass values out through ByRef arguments with a Boolean result. The two Get_Factures functions
' copy Controle_Cat rows into list views on the Securiser and envoyerLots forms.
Imports System.Data.OleDb


Module tmp_Database

    ''' <summary>
    ''' Empties [Sélection Verres], the table that Insert_ListeAssures and Insert_ListeExonerations
    ''' fill and Search_Contenu_Assures_TMP reads. Returns True on success and False on any failure,
    ''' without showing a message.
    ''' </summary>
    Function Delete_ListeAssures()
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        ' Connection is shared by every function in the module, so each one resets the connection
        ' string from the current Accueil.ZtTmpDb text before opening. A path changed in that box
        ' takes effect on the next call.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        requete = "DELETE * FROM [Sélection Verres];"
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        Try
            Connection.Open()
            ' The DELETE runs through ExecuteReader; the reader it returns holds no rows and is
            ' closed at once so the connection can close.
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            Connection.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds one row to [Sélection Verres] from nine loose values, storing them in columns whose
    ''' names do not match their content. Returns True on success; otherwise it shows the error text
    ''' and returns False.
    ''' </summary>
    Function Insert_ListeAssures(ByVal CaisseAffilie, ByVal nomUsuel, ByVal prenom, ByVal qualite, ByVal numSecuCertif, ByVal dateNaissance, ByVal rangNaissance, ByVal mutnum, ByVal numAdherent)
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"

        requete = ""
        requete = "INSERT INTO [Sélection Verres] ( [Nom du Verre], Couleur, Diamètre, Fournisseur, Rubrique1, [Plage-Mini], Rubrique2, [Code Liaison Vidéo], Cod_Commande, Num_Adherent ) "
        ' The SELECT has no FROM, so it yields exactly one row of constants. Column mapping is by
        ' position, not by alias: nomUsuel goes to [Nom du Verre], prenom to Couleur, qualite to
        ' Diamètre, numSecuCertif to Fournisseur, dateNaissance to Rubrique1, rangNaissance to
        ' [Plage-Mini], CaisseAffilie to Rubrique2 and [Code Liaison Vidéo], mutnum to
        ' Cod_Commande and numAdherent to Num_Adherent. qualite and rangNaissance pass through
        ' Val, so non-numeric text becomes 0.
        requete = requete & "SELECT '" & Protected_Quote(nomUsuel) & "' AS NA, '" & Protected_Quote(prenom) & "' AS PA, " & Val(qualite) & " AS QL, ? AS NIR, ? AS DN, " & Val(rangNaissance) & " AS RG, ? AS CC, ? AS CA, ? AS NU, ? as NH;"
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        ' OleDb fills the ? markers in the order parameters are added and ignores their names.
        ' These six lines must therefore follow the NIR, DN, CC, CA, NU, NH order of the query.
        ' CaisseAffilie is bound twice to fill both caisse columns, and "" & value sends every
        ' value as text, with Nothing becoming an empty string.
        cmd.Parameters.AddWithValue("@NIR", "" & numSecuCertif)
        cmd.Parameters.AddWithValue("@DN", "" & dateNaissance)
        cmd.Parameters.AddWithValue("@CC", "" & CaisseAffilie)
        cmd.Parameters.AddWithValue("@CA", "" & CaisseAffilie)
        cmd.Parameters.AddWithValue("@NU", "" & mutnum)
        cmd.Parameters.AddWithValue("@NH", "" & numAdherent)
        Try
            Connection.Open()
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Reads the first row of T_Etat_Civil into the ByRef arguments and builds dateNaissance as an
    ''' eight-character year-month-day string. Returns True once that row is read, and False when
    ''' the table is empty or a field fails to convert.
    ''' </summary>
    Function Search_Infos_Assure_Selectionne(ByRef numSecuCertif_s As String, ByRef dateNaissance As String, ByRef RangNaissance As String, ByRef Affiliation As String)
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim sNaissance As String = ""
        Dim date_n As Date

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"

        requete = ""
        ' No WHERE clause is used: the table is read as holding the current person, and only its
        ' first row is ever used.
        requete = "SELECT T_Etat_Civil.* FROM T_Etat_Civil;"
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        ' Open and ExecuteReader sit outside the Try, so a missing file or table raises to the
        ' caller instead of returning False.
        Connection.Open()
        reader = cmd.ExecuteReader
        sNaissance = ""
        While reader.Read
            Try
                numSecuCertif_s = nzdbnull(reader("Sécurité sociale"), "")
                ' Date Naissance is assigned without a fallback, so a null or non-date value
                ' throws, leading to the Catch and a False result.
                date_n = reader("Date Naissance")
                RangNaissance = nzdbnull(reader("RangNaissance"), 1)
                sNaissance = nzdbnull(reader("Divers"), "")
                Affiliation = nzdbnull(reader("Affiliation"), "")

                ' Everything needed later is already in locals, so the connection and reader are
                ' closed before the date string is built.
                Connection.Close()
                reader.Close()

                If sNaissance = Nothing Then sNaissance = ""
                ' A Divers value of at least seven characters starting with "!" is read as
                ' "!DDMMYY". Its day (characters 1–2) and month (3–4) are used, but the year
                ' always comes from Date Naissance, giving YYYYMMDD. Any other Divers value uses
                ' all three parts of Date Naissance, zero-padded.
                If Len(sNaissance) >= 7 Then
                    If sNaissance.Substring(0, 1) = "!" Then
                        dateNaissance = Format(date_n.Year, "0000") & sNaissance.Substring(3, 2) & sNaissance.Substring(1, 2)
                    Else
                        dateNaissance = Format(date_n.Year, "0000") & Format(date_n.Month, "00") & Format(date_n.Day, "00")
                    End If
                Else
                    dateNaissance = Format(date_n.Year, "0000") & Format(date_n.Month, "00") & Format(date_n.Day, "00")
                End If

                Return True
            Catch ex As Exception
                reader.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' Reached only when no row was read.
        reader.Close()
        Connection.Close()
        Return False
    End Function



    ''' <summary>
    ''' Fetches one lens or frame label from the current dossier into LibelPdt. Returns True when a
    ''' row was found and read.
    ''' </summary>
    Function Search_Infos_Actes(ByRef LibelPdt)
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        requete = ""

        ' Zt_Option7 "O" selects T_Lunettes and any other text selects T_Lentilles. The record
        ' number comes from Zt_Option1 through Val, so it is inlined as a number and blank text
        ' becomes 0.
        Select Case Accueil.Zt_Option7.Text
            Case "O"
                requete = "SELECT T_Lunettes.* FROM T_Lunettes WHERE (((T_Lunettes.N°)=" & Val(Accueil.Zt_Option1.Text) & "));"
            Case Else
                requete = "SELECT T_Lentilles.* FROM T_Lentilles WHERE (((T_Lentilles.N°)=" & Val(Accueil.Zt_Option1.Text) & "));"
        End Select

        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        Connection.Open()
        reader = cmd.ExecuteReader
        While reader.Read
            Try
                ' Zt_Option2 picks the column: 1 reads VLOD and 2 reads VLOG. Any other value
                ' leaves LibelPdt as the caller passed it, yet the function still returns True.
                Select Case Val(Accueil.Zt_Option2.Text)
                    Case 1
                        LibelPdt = reader("Nom du Verre VLOD")
                    Case 2
                        LibelPdt = reader("Nom du Verre VLOG")
                End Select
                reader.Close()
                Connection.Close()
                Return True
            Catch ex As Exception
                LibelPdt = ""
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
    ''' Loads billing and prescription details of the current dossier into fourteen ByRef arguments.
    ''' It also extracts an NPEC reference from the remark text, logs the query and the exit path
    ''' through logs_prilavo, and returns True when a row was processed.
    ''' </summary>
    Function Search_infos_Dossiers(ByRef noFacture, ByRef DateFacture, ByRef TpAmc, ByRef TpAmo, ByRef mtFacture, ByRef dateVisite,
                                   ByRef refprescripteur,
                                   ByRef DatePrescription_g, ByRef remarque_g, ByRef Npec_g, ByRef Forfait_g, ByRef Date_Livraison_g,
                                   ByRef Tiers_Payant_g, ByRef Date_Devis_Valid_g)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader


        ' Here the table is chosen by Zt_Option2: "O" selects T_Lunettes, and any other text
        ' selects T_Lentilles.
        Select Case Accueil.Zt_Option2.Text
            Case "O"
                requete = "SELECT T_Lunettes.* FROM T_Lunettes WHERE (((T_Lunettes.N°)=" & Val(Accueil.Zt_Option1.Text) & "));"
            Case Else
                requete = "SELECT T_Lentilles.* FROM T_Lentilles WHERE (((T_Lentilles.N°)=" & Val(Accueil.Zt_Option1.Text) & "));"
        End Select
        logs_prilavo("Search_infos_Dossiers - " & requete)
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        Connection.Open()
        reader = cmd.ExecuteReader
        While reader.Read
            Try
                ' Branches "O" and "L" read the same columns, except that glasses use "Date
                ' Visite" and lenses use "Date Visite 1". Any other Zt_Option2 value fills
                ' nothing, but still runs the NPEC step on whatever remarque_g already held and
                ' returns True.
                Select Case Accueil.Zt_Option2.Text
                    Case "O"
                        TpAmo = nzdbnull(reader("CPAMTP"), "0")
                        TpAmc = nzdbnull(reader("MutuelleTP"), "0")
                        DateFacture = nzdbnull(reader("Facture Editée le"))
                        noFacture = nzdbnull(reader("NUMERO FACTURE"), 0)
                        ' Left-pads the invoice number to nine digits. For example, 1234 becomes
                        ' "0000000001234", and its last nine characters are "000001234". A number
                        ' longer than nine digits keeps only its last nine.
                        noFacture = "000000000" & noFacture
                        noFacture = noFacture.Substring(noFacture.Length - 9, 9)
                        ' Val turns a non-numeric total into 0.
                        mtFacture = Val(nzdbnull(reader("PXTOTALTTC"), "0"))

                        dateVisite = nzdbnull(reader("Date Visite"))
                        refprescripteur = nzdbnull(reader("Prescripteur"), "")

                        DatePrescription_g = nzdbnull(reader("Date Ordonnance"))
                        remarque_g = nzdbnull(reader("Remarque"), "")
                        Forfait_g = nzdbnull(reader("MutForfait"), 0)
                        Date_Livraison_g = nzdbnull(reader("Date Livraison"))
                        Date_Devis_Valid_g = nzdbnull(reader("dateValidDevis"))
                        Tiers_Payant_g = nzdbnull(reader("TiersPayant"), False)
                    Case "L"
                        TpAmo = nzdbnull(reader("CPAMTP"), "0")
                        TpAmc = nzdbnull(reader("MutuelleTP"), "0")
                        DateFacture = nzdbnull(reader("Facture Editée le"))
                        noFacture = nzdbnull(reader("NUMERO FACTURE"), 0)
                        noFacture = "000000000" & noFacture
                        noFacture = noFacture.Substring(noFacture.Length - 9, 9)
                        mtFacture = Val(nzdbnull(reader("PXTOTALTTC"), "0"))

                        dateVisite = nzdbnull(reader("Date Visite 1"))
                        refprescripteur = nzdbnull(reader("Prescripteur"), "")

                        DatePrescription_g = nzdbnull(reader("Date Ordonnance"))
                        remarque_g = nzdbnull(reader("Remarque"), "")
                        Forfait_g = nzdbnull(reader("MutForfait"), 0)
                        Date_Livraison_g = nzdbnull(reader("Date Livraison"))
                        Date_Devis_Valid_g = nzdbnull(reader("dateValidDevis"))
                        Tiers_Payant_g = nzdbnull(reader("TiersPayant"), False)
                End Select
                Dim indexNPECDebut As Integer = 0
                Dim Partie As String = ""
                Dim indexNPECFin As Integer = 0
                ' InStr is 1-based and returns 0 when the "[NPEC:" tag is absent. The scan then
                ' looks for the first "]" from the tag's position onward.
                indexNPECDebut = InStr(remarque_g, "[NPEC:")
                If indexNPECDebut > 0 Then
                    For index As Integer = indexNPECDebut To Len(remarque_g)
                        Partie = Mid(remarque_g, index, 1)
                        If Partie = "]" Then
                            indexNPECFin = index
                            ' Setting the loop variable to the string length makes Next step past
                            ' the end, so the scan stops at the first "]".
                            index = Len(remarque_g)
                        End If
                    Next
                Else
                    Npec_g = ""
                End If
                ' When the tag is absent or has no closing "]", Npec_g is empty.
                If indexNPECFin > 0 Then
                    ' Takes the text between the six-character tag and the bracket. For "ab
                    ' [NPEC:12345]", the tag starts at 4, content starts at 10, "]" sits at 15,
                    ' and the 5 characters give "12345".
                    Npec_g = Mid(remarque_g, indexNPECDebut + 6, indexNPECFin - (indexNPECDebut + 6))
                Else
                    Npec_g = ""
                End If
                reader.Close()
                Connection.Close()
                logs_prilavo("Search_infos_Dossiers - Sortie OK")
                Return True
            Catch ex As Exception
                MsgBox(ex.Message)
                reader.Close()
                Connection.Close()
                logs_prilavo("Search_infos_Dossiers - Sortie Erreur")
                Return False
            End Try
        End While
        reader.Close()
        Connection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Reads the first row of T_Etat_Civil into the beneficiary's identity, address, birth and
    ''' coverage fields. It then builds referenceAMC from a contract and insurer lookup and recodes
    ''' LienFamilial. Returns True when that row was processed, and False otherwise.
    ''' </summary>
    Function Search_infos_EtatCivil(ByRef IdAssure As Long, ByRef nomBeneficiaire As String, ByRef prenomBeneficiaire As String, ByRef numSecu As String, ByRef Affiliation As String, ByRef referenceAMC As String, ByRef Adresse1 As String, ByRef Adresse2 As String, ByRef CodePostal As String, ByRef Ville As String, ByRef numMutuelle As String, ByRef Adherent As String, ByRef dateNaissBenef As String, ByRef rangNaiss As Integer, ByRef LienFamilial As String, ByRef dateNaissBenef_R As Date, ByRef TiersPayantAMO As Boolean)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim numContrat As Long = 0
        Dim idContrat As Long = 0
        Dim Ntitulaire As String = ""
        Dim modePaie As String = ""
        Dim Codemodepaie As String = ""
        Dim Droits_T As String = ""

        requete = ""
        requete = "SELECT T_Etat_Civil.* FROM T_Etat_Civil;"
        logs_prilavo("Search_infos_EtatCivil - " & requete)
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        Connection.Open()
        reader = cmd.ExecuteReader
        While reader.Read
            Try
                'Informations du bénéficiaire
                IdAssure = nzdbnull(reader("N°"), 0) 'N° d'assuré
                nomBeneficiaire = nzdbnull(reader("Nom"), "")
                prenomBeneficiaire = nzdbnull(reader("Prénom"), "")
                numSecu = nzdbnull(reader("Sécurité sociale"), "")
                Affiliation = nzdbnull(reader("Affiliation"), "") 'Regle gestion Assuré principalement
                numContrat = 0
                ' The Mutuelle column holds a contract number. Val makes it 0 when it is blank or
                ' non-numeric, and 0 later skips the insurer lookup.
                numContrat = Val(nzdbnull(reader("Mutuelle"), "0"))
                Adresse1 = nzdbnull(reader("Adresse1"), "")
                Adresse2 = nzdbnull(reader("Adresse2"), "")
                CodePostal = nzdbnull(reader("Code Postal"), "")
                Ville = nzdbnull(reader("Ville"), "")
                Adherent = nzdbnull(reader("NumAdhérent"), "")
                LienFamilial = nzdbnull(reader("LienFamilial"), "0")
                dateNaissBenef_R = nzdbnull(reader("Date Naissance"), "#01/01/1960#")
                dateNaissBenef = nzdbnull(reader("Divers"), "")
                TiersPayantAMO = nzdbnull(reader("TPGénéralisé"), False)
                rangNaiss = nzdbnull(reader("RangNaissance"), 1)
                If dateNaissBenef = Nothing Then dateNaissBenef = ""
                ' A Divers value of at least seven characters starting with "!" is read as
                ' "!DDMMYY" and rebuilt as YYYYMMDD with a guessed century. Anything else is
                ' formatted from the Date Naissance value.
                If Len(dateNaissBenef) >= 7 Then
                    If dateNaissBenef.Substring(0, 1) = "!" Then
                        ' The two-digit year picks the century. If the current year ends in 30,
                        ' then "29" becomes 2029 and "30" becomes 1930. Non-numeric digits give
                        ' Val 0, which maps to the 2000s.
                        Dim anneeN As Byte = Val(dateNaissBenef.Substring(5, 2))
                        If anneeN < Now.Year() Mod 100 Then
                            dateNaissBenef = "20" & dateNaissBenef.Substring(5, 2) & dateNaissBenef.Substring(3, 2) & dateNaissBenef.Substring(1, 2)
                        Else
                            dateNaissBenef = "19" & dateNaissBenef.Substring(5, 2) & dateNaissBenef.Substring(3, 2) & dateNaissBenef.Substring(1, 2)
                        End If
                    Else
                        dateNaissBenef = Format(dateNaissBenef_R.Year, "0000") & Format(dateNaissBenef_R.Month, "00") & Format(dateNaissBenef_R.Day, "00")
                    End If
                Else
                    dateNaissBenef = Format(dateNaissBenef_R.Year, "0000") & Format(dateNaissBenef_R.Month, "00") & Format(dateNaissBenef_R.Day, "00")
                End If
                ' The reader and connection are closed here, before the contract and insurer
                ' lookups run, so the shared Connection is free if those calls reopen it.
                reader.Close()
                Connection.Close()

                idContrat = 0
                Ntitulaire = ""
                modePaie = ""
                Codemodepaie = ""
                Droits_T = ""

                ' referenceAMC is filled only when four things hold: the contract number is
                ' positive, Search_infos_Contrat succeeds, it yields a positive idContrat, and
                ' Search_infos_Mutuelle succeeds. Every other path leaves it empty.
                If Val(numContrat) > 0 Then
                    If Search_infos_Contrat(numContrat, idContrat) = True Then
                        If idContrat > 0 Then
                            If Search_infos_Mutuelle(idContrat, Ntitulaire, numMutuelle, modePaie, Codemodepaie, Droits_T, "", "", "", "") = True Then
                                ' Holder name followed by the insurer number in parentheses, for
                                ' example "NAME (123)". numMutuelle is this function's own ByRef
                                ' argument, passed through the lookup.
                                referenceAMC = Ntitulaire & " (" & numMutuelle & ")"
                            Else
                                referenceAMC = ""
                            End If
                        Else
                            referenceAMC = ""
                        End If
                    Else
                        referenceAMC = ""
                    End If
                Else
                    referenceAMC = ""
                End If

                'Lien Familial
                Select Case LienFamilial
                    ' The family-link codes "E" and "C" become "6", while "R" and an empty value
                    ' become "0". Any other code passes through unchanged.
                    Case "E"
                        LienFamilial = "6"
                    Case "C"
                        LienFamilial = "6"
                    Case "R"
                        LienFamilial = "0"
                    Case ""
                        LienFamilial = "0"
                End Select

                Return True
            Catch ex As Exception
                MsgBox(ex.Message)
                reader.Close()
                Connection.Close()
                logs_prilavo("Search_infos_EtatCivil - Sortie Erreur")
                Return False
            End Try
        End While
        ' Reached only when T_Etat_Civil has no rows, so the function returns False.
        reader.Close()
        Connection.Close()
        logs_prilavo("Search_infos_EtatCivil - Sortie OK")
        Return False
    End Function


    ''' <summary>
    ''' Looks up a social-security office by its composite key and returns its Libellé in nomcaisse.
    ''' Returns True on the first match and False when there is none.
    ''' </summary>
    Function get_Organisme(ByRef codeRegime, ByRef caisseGest, ByRef centreGest, ByRef nomcaisse)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim cleUnique As String = ""
        Dim cleCaisse As String = ""


        cleUnique = ""
        cleCaisse = ""
        ' The key is the three codes concatenated as text, the same way Insert_Organisme builds
        ' Cle_Unique. For example, "01", "123" and "4567" give "011234567", so "1" and "01"
        ' produce different keys.
        cleUnique = codeRegime & caisseGest & centreGest
        requete = "SELECT Caisse_Securité_Sociale.*  " &
                    "FROM Caisse_Securité_Sociale " &
                        "WHERE (((Caisse_Securité_Sociale.Cle_Unique)=?));"

        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        ' The single ? in the WHERE clause receives the key.
        cmd.Parameters.AddWithValue("@Cle", cleUnique)
        Connection.Open()
        reader = cmd.ExecuteReader
        While reader.Read
            Try
                cleCaisse = nzdbnull(reader("Cle_Unique"), "")
                nomcaisse = nzdbnull(reader("Libellé"), "")
                reader.Close()
                Connection.Close()
                Return True
            Catch ex As Exception
                cleCaisse = ""
                nomcaisse = ""
                Return False
            End Try
        End While
        ' With no matching key, nomcaisse keeps its incoming value and the result is False.
        reader.Close()
        Connection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Adds a Caisse_Securité_Sociale row from the text boxes of the creerOrganisme form, deriving
    ''' Cle_Unique and a regime name. Returns True on success; otherwise it shows the error and
    ''' returns False.
    ''' </summary>
    Function Insert_Organisme()
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        Dim requete As String = ""
        Dim cmd As OleDbCommand

        Dim reg As String = ""
        Dim caissePrinc As String = ""
        Dim centreDeGes As String = ""
        Dim libellecaisse As String = ""
        Dim destinataire As String = ""
        Dim centreInformatique As String = ""
        Dim cleUnique As String = ""
        Dim nomregime As String = ""

        reg = creerOrganisme.tb_regime.Text
        caissePrinc = creerOrganisme.tb_Caisse.Text
        centreDeGes = creerOrganisme.tb_Centre.Text
        libellecaisse = creerOrganisme.tb_Libelle.Text
        destinataire = creerOrganisme.tb_Destinataire.Text
        centreInformatique = creerOrganisme.tb_CentreInformatique.Text


        ' Built the same way get_Organisme builds its lookup key, so a row inserted here is found
        ' there with the same three codes.
        cleUnique = reg & caissePrinc & centreDeGes


        ' Val makes "01" and "1" both select CPAM. Codes outside this list store "N/A".
        Select Case Val(reg)
            Case 1
                nomregime = "CPAM"
            Case 2
                nomregime = "MSA"
            Case 3
                nomregime = "RSI"
            Case 6
                nomregime = "ENIM"
            Case 7
                nomregime = "SSM"
            Case 8
                nomregime = "CNMSS"
            Case 91
                nomregime = "MGEN"
            Case 92
                nomregime = "MG"
            Case 93
                nomregime = "MGP"
            Case 94
                nomregime = "MFP"
            Case 95
                nomregime = "MNH"
            Case 96
                nomregime = "HFP"
            Case Else
                nomregime = "N/A"
        End Select

        requete = ""
        ' nomregime comes only from the fixed list above and is inlined as a literal, and [Select]
        ' is always 0. The seven ? markers take the parameters below in the order they are added.
        requete = "INSERT INTO Caisse_Securité_Sociale ( Code_Regime, Code_Caisse, Code_Centre_CAS, Libellé, Code_Org_Dest, Code_CTI, " &
                  "Cle_Unique, Nom_Regime, [Select] ) " &
                  "SELECT ? AS CR, ? AS CCai, ? AS Ccen, ? AS Ncai, ? AS OrgD, ? AS CCti, ? AS Cu, '" & nomregime & "' AS Nom_Regime, 0 AS SE;"
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        cmd.Parameters.AddWithValue("@CR", reg)
        cmd.Parameters.AddWithValue("@CCai", caissePrinc)
        cmd.Parameters.AddWithValue("@Ccen", centreDeGes)
        cmd.Parameters.AddWithValue("@Ncai", libellecaisse)
        cmd.Parameters.AddWithValue("@OrgD", destinataire)
        cmd.Parameters.AddWithValue("@CCti", centreInformatique)
        cmd.Parameters.AddWithValue("@Cu", cleUnique)
        Try
            Connection.Open()
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Reads every row of [Sélection Verres] and reports whether each [Nom du Verre] value
    ''' converted to a String. The values themselves are not returned.
    ''' </summary>
    Function Search_Contenu_Assures_TMP()
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim Nassures As String = ""

        requete = ""
        requete = "SELECT [Sélection Verres].* FROM [Sélection Verres];"
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        Connection.Open()
        reader = cmd.ExecuteReader
        Nassures = ""
        While reader.Read
            Try
                ' A null or unconvertible value throws and ends the scan with False.
                Nassures = reader("Nom du Verre")
            Catch ex As Exception
                reader.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' An empty table also gives True.
        reader.Close()
        Connection.Close()
        Return True
    End Function

    ''' <summary>
    ''' Writes TauxRbt into taux_Rbt of the current dossier. Zt_Option2 chooses glasses or lenses
    ''' and Zt_Option1 gives the record number.
    ''' </summary>
    Function Update_Dossier_Retour_Facture(ByRef TauxRbt)
        Dim N_Dossier As Long = Val(Accueil.Zt_Option1.Text) 'Numéro du dossier 
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Dim verres_lentilles As String = ""

        verres_lentilles = Accueil.Zt_Option2.Text
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        requete = ""
        Dim reqVerres_lentill As String = ""

        reqVerres_lentill = Accueil.Zt_Option2.Text
        ' "O" updates T_Lunettes, and any other value updates T_Lentilles.
        Select Case reqVerres_lentill
            Case "O"
                requete = "UPDATE T_Lunettes SET T_Lunettes.taux_Rbt = ? "
                requete = requete & " WHERE (((T_Lunettes.N°)=" & Val(Accueil.Zt_Option1.Text) & "));"
            Case Else
                requete = "UPDATE T_Lentilles SET T_Lentilles.taux_Rbt = ? "
                requete = requete & " WHERE (((T_Lentilles.N°)=" & Val(Accueil.Zt_Option1.Text) & "));"
        End Select
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        ' The one ? marker receives the rate; the record number is inlined through Val.
        cmd.Parameters.AddWithValue("@TR", TauxRbt)
        Try
            Connection.Open()
            ' The result is True even when no row matched, because the number of affected rows is
            ' not checked.
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Empties Controle_Cat, which insert_listeFactures fills and both Get_Factures functions read.
    ''' Returns False on any failure, with no message.
    ''' </summary>
    Function Delete_ListeFactures()
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        requete = "DELETE * " &
                    "FROM [Controle_Cat];"
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        Try
            Connection.Open()
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            Connection.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores one invoice in Controle_Cat, reusing catalogue-named columns, and encodes the TP type
    ''' and status as small numbers. Returns True on success; otherwise it shows the error and
    ''' returns False.
    ''' </summary>
    Function insert_listeFactures(ByRef Nom_c, ByRef Prenom_c, ByRef Typ_Dossier, ByRef Numero_Facture, ByRef idDossier, ByRef d_fact, ByRef IdFacture, ByRef IdClient, ByRef Statut, ByRef TypeTP)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        Dim requete As String = ""
        Dim d As Byte
        Dim stat As Byte

        requete = ""
        ' A zero invoice id is replaced by the client id; because the argument is ByRef, the
        ' caller's variable changes too.
        If IdFacture = 0 Then IdFacture = IdClient

        ' "AUC" maps to 0, "FSE" to 1, "DRE" to 2, and anything else to 3.
        ' Get_Factures_MettreenLot reads 3 back as "FSE+DRE".
        Select Case TypeTP
            Case "AUC"
                d = 0
            Case "FSE"
                d = 1
            Case "DRE"
                d = 2
            Case Else
                d = 3
        End Select

        ' An unmatched Statut leaves the Byte at its default of 0, the same code as "Désynchro".
        Select Case Statut
            Case "Désynchro"
                stat = 0
            Case "Sesam-Vitale"
                stat = 1
            Case "Dégrade"
                stat = 2
        End Select

        ' Columns map by position: the name goes to Description, the first name to
        ' Nom_Fournisseur, the invoice number to Nb_enregistrements, the dossier type to Enseigne,
        ' the dossier id to Version_Catalogue, the invoice date to Nom_fichier, the invoice id to
        ' Version_Catalogue_Enregistree, d to Type_Catalogue and stat to Code_Fournisseur.
        requete = "INSERT INTO Controle_Cat ( Description, Nom_Fournisseur, Nb_enregistrements, Enseigne, " & _
                  "Version_Catalogue, Nom_fichier, Version_Catalogue_Enregistree, Type_Catalogue, Code_Fournisseur ) " & _
                  "SELECT '" & Protected_Quote(Nom_c) & "' AS nno, '" & Protected_Quote(Prenom_c) & "' AS npr, ? AS Nfa, ? AS TD, ? AS ID, ? AS DFACT, ? AS idFact, " & d & " AS TCertif, " & stat & " AS tStatut;"

        logs_prilavo("insert_listeFactures - " & requete)
        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = requete
        ' These five parameters fill the ? markers in order: Nfa, TD, ID, DFACT, idFact.
        cmd.Parameters.AddWithValue("@Nfa", Numero_Facture)
        cmd.Parameters.AddWithValue("@TD", "" & Typ_Dossier)
        cmd.Parameters.AddWithValue("@ID", idDossier)
        cmd.Parameters.AddWithValue("@DFACT", "" & d_fact)
        cmd.Parameters.AddWithValue("@idFact", IdFacture)
        Try
            Connection.Open()
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists every Controle_Cat row in Securiser.Lb_Securisation. The result is always Nothing; the
    ''' only output is the list view.
    ''' </summary>
    Function Get_Factures_Synchroniser()

        Dim requete As String = ""
        Dim nomFichier As String = ""
        Dim VersionCatReg As Long = 0
        Dim VersionCat As String = ""

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"

        requete = ""

        requete = "SELECT Controle_Cat.* FROM Controle_Cat;"

        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = requete
        Connection.Open()
        Dim reader As OleDbDataReader = cmd.ExecuteReader

        While reader.Read

            Dim NomClient As String = ""
            Dim fournisseur As String = ""
            Dim NbItems As String = ""

            ' Each field is read in its own Try, so an unreadable value falls back to a default
            ' instead of dropping the row. A missing supplier shows as "N/A".
            Try
                NomClient = reader("Description")
            Catch ex As Exception
                NomClient = ""
            End Try

            Try
                fournisseur = reader("Nom_Fournisseur")
            Catch ex As Exception
                fournisseur = "N/A"
            End Try

            Try
                NbItems = reader("Nb_enregistrements")
            Catch ex As Exception
                NbItems = ""
            End Try

            Try
                nomFichier = reader("Nom_fichier")
            Catch ex As Exception
                nomFichier = ""
            End Try

            Try
                VersionCatReg = reader("Version_Catalogue_Enregistree")
            Catch ex As Exception
                VersionCatReg = 0
            End Try

            Dim item As String = ""
            item = NomClient & " " & fournisseur
            ' The item text is "Description Nom_Fournisseur", followed by subitems for the count,
            ' the file name and the stored version.
            Dim lvlItem As New ListViewItem(item)
            lvlItem.SubItems.Add(NbItems)
            lvlItem.SubItems.Add(nomFichier)
            lvlItem.SubItems.Add(VersionCatReg)

            ' Items are appended; the list is not cleared here, so repeated calls add duplicate
            ' rows.
            Securiser.Lb_Securisation.Items.Add(lvlItem)
        End While

        reader.Close()
        Connection.Close()

        Return Nothing
    End Function

    ''' <summary>
    ''' Lists the Controle_Cat rows with a positive status in envoyerLots.Lb_MiseenLot, turning the
    ''' numeric type and status back into labels. The result is always Nothing.
    ''' </summary>
    Function Get_Factures_MettreenLot()
        Dim requete As String = ""
        Dim nomFichier As String = ""
        Dim VersionCatReg As Long = 0
        Dim VersionCat As String = ""
        Dim CodeCertif As String = ""
        Dim StatCert As String = ""

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"

        requete = ""

        ' The comparison is on text, so Code_Fournisseur "1" and "2" pass while "0" (Désynchro
        ' from insert_listeFactures) is left out.
        requete = "SELECT Controle_Cat.* FROM Controle_Cat WHERE (((Controle_Cat.Code_Fournisseur)>'0'));"

        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = requete
        Connection.Open()
        Dim reader As OleDbDataReader = cmd.ExecuteReader

        While reader.Read

            Dim NomClient As String = ""
            Dim fournisseur As String = ""
            Dim NbItems As String = ""
            Dim codeFournisseur As String = ""

            Try
                NomClient = reader("Description")
            Catch ex As Exception
                NomClient = ""
            End Try

            Try
                fournisseur = reader("Nom_Fournisseur")
            Catch ex As Exception
                fournisseur = "N/A"
            End Try

            Try
                NbItems = reader("Nb_enregistrements")
            Catch ex As Exception
                NbItems = ""
            End Try

            Try
                nomFichier = reader("Nom_fichier")
            Catch ex As Exception
                nomFichier = ""
            End Try

            Try
                VersionCatReg = reader("Version_Catalogue_Enregistree")
            Catch ex As Exception
                VersionCatReg = 0
            End Try

            Dim codeTmarq As Integer

            Try
                codeTmarq = reader("Type_Catalogue")
            Catch ex As Exception
                codeTmarq = 0
            End Try

            Try
                codeFournisseur = reader("Code_Fournisseur")
            Catch ex As Exception
                codeFournisseur = ""
            End Try

            ' Reverses the TypeTP encoding of insert_listeFactures, with 3 shown as "FSE+DRE".
            Select Case codeTmarq
                Case 0
                    CodeCertif = "Aucun"
                Case 1
                    CodeCertif = "FSE"
                Case 2
                    CodeCertif = "DRE"
                Case 3
                    CodeCertif = "FSE+DRE"
            End Select

            Select Case codeFournisseur
                Case ""
                    StatCert = "Aucun"
                Case "0"
                    StatCert = "Desynchro"
                Case "1"
                    StatCert = "Sesam-Vitale"
                Case "2"
                    StatCert = "Dégradé"
            End Select

            Dim item As String = ""
            item = NomClient & " " & fournisseur
            ' Subitem order is count, file name, certificate type, status, then stored version;
            ' the list view columns must follow this order.
            Dim lvlItem As New ListViewItem(item)
            lvlItem.SubItems.Add(NbItems)
            lvlItem.SubItems.Add(nomFichier)
            lvlItem.SubItems.Add(CodeCertif)
            lvlItem.SubItems.Add(StatCert)
            lvlItem.SubItems.Add(VersionCatReg)

            envoyerLots.Lb_MiseenLot.Items.Add(lvlItem)
        End While

        reader.Close()
        Connection.Close()

        Return Nothing
    End Function

    ''' <summary>
    ''' Empties the attachment-error list that insert_Erreur_Talnevex fills.
    ''' </summary>
    Function Delete_ListeErreursPJ()
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        requete = "DELETE * " &
                    "FROM [TALNEVEX_Erreurs];"
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        Try
            Connection.Open()
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            Connection.Close()
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Adds one row to TALNEVEX_Erreurs describing a faulty attachment. Returns True on success;
    ''' otherwise it shows the error and returns False.
    ''' </summary>
    Function insert_Erreur_Talnevex(ByRef nuLigne, ByRef nfact, ByRef t_doc, ByRef nom_c, ByRef prenom_c)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"
        Dim requete As String = ""
        Dim nomPrenom As String = ""

        requete = ""
        ' The reference is the name and first name joined by a space, with nz supplying "" for
        ' each part.
        nomPrenom = nz(nom_c, "") & " " & nz(prenom_c, "")

        ' The invoice number is inlined as quoted text after Val, which keeps only a leading
        ' number. For example, "000123" becomes '123', "12A" becomes '12', and text with no digits
        ' becomes '0'. That leaves three ? markers, filled by V1, V3 and V4 in that order.
        requete = "INSERT INTO TALNEVEX_Erreurs ( id_PJ, numeroFacture, Nature_PJ, Reference_Client) " &
                        "SELECT ? AS V1, '" & Trim(Val(nfact)) & "' AS V2, ? AS V3, ? AS V4;"

        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = requete
        cmd.Parameters.AddWithValue("@V1", nuLigne)
        cmd.Parameters.AddWithValue("@V3", "" & t_doc)
        cmd.Parameters.AddWithValue("@V4", nomPrenom)
        Try
            Connection.Open()
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try
    End Function

    '******************************************************

    Function Insert_ListeExonerations(ByRef f_code, ByRef f_libelle)
        ' Adds a code and label pair to [Sélection Verres], using Puissance for the code and [Nom
        ' du Verre] for the label, both bound as text in marker order. Returns True on success;
        ' otherwise it shows the error and returns False.
        Dim requete As String = ""
        Dim cmd As OleDbCommand
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtTmpDb.Text & ";"

        requete = ""
        requete = "INSERT INTO [Sélection Verres] (Puissance, [Nom du Verre] ) " & _
                  "SELECT ? AS V1, ? AS V2;"
        cmd = Connection.CreateCommand
        cmd.CommandText = requete
        cmd.Parameters.AddWithValue("@V1", "" & f_code)
        cmd.Parameters.AddWithValue("@V2", "" & f_libelle)
        Try
            Connection.Open()
            Dim r As OleDbDataReader = cmd.ExecuteReader
            r.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try
    End Function

End Module
