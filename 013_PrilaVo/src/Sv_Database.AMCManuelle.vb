Partial Module Sv_Database

    'mise à jour des informations manuelle dans table AMC
    Public Function Update_Infos_AMC_Manuelle(ByRef TypeAttestation)
        Dim Update_Query As String = ""
        Dim QueryENT As String = ""
        Dim Pièce_Justif_AMC As String = ""
        Pièce_Justif_AMC = Accueil.Zt_Option4.Text
        Dim Attestation_AMC_complete As Boolean
        Dim Topmutnum As Boolean
        Dim cnt As OleDb.OleDbCommand

        'type attestation vide
        If Val(Pièce_Justif_AMC) = 0 And Val(Accueil.Zt_Option5.Text) = 1 Then
            Update_Infos_AMC_Manuelle = False
        Else
            If (Val(Pièce_Justif_AMC) = 0) Then
                Pièce_Justif_AMC = "2"
            End If
            Attestation_AMC_complete = False
            Dim NUM_ADH_FINESS As Long = 0
            Dim Admis_IDK As Boolean

            Admis_IDK = Db_Database.Search_Infos_Contrats(Val(Accueil.Zt_Option2.Text), Attestation_AMC_complete, NUM_ADH_FINESS)
            If Admis_IDK = 0 Then
                Update_Infos_AMC_Manuelle = False
            Else
                Dim Code_S3 As String = ""
                Dim Edi As String = ""
                Dim Num_AMC_Lu As String = ""
                Dim Num_MUT_FINESS As String = ""
                Dim Num_AMC As String = ""
                Dim T_Attestation_AMC As String = ""
                Dim AMC_Adhérent As String = ""
                Dim indicTrait As String = "Null"
                Dim refusAmo As String = ""
                Dim STS_pour_MAJ As String = ""
                Dim Code_Rout_pour_MAJ As String = ""
                Dim idhote As String = ""
                Dim Domaine As String = ""
                Dim Dtdb As String = ""
                Dim Dtfn As String = ""
                Dim critere3 As String = ""
                Dim Dtdb_AMC As String = ""
                Dim Dtfn_AMC As String = ""
                Dim typeConv As String = ""
                Dim Type_Convention As String = ""
                Dim num_Mut_CARTE_ADH_FINESS As String = ""

                ''recherche matricuel 
                If Val(Accueil.Zt_Option4.Text) = 4 Then

                    If Search_infos_AMC_COMPLETE_ATT(Val(Accueil.Zt_Option1.Text), Num_MUT_FINESS, Num_AMC, T_Attestation_AMC, Edi, AMC_Adhérent, indicTrait, refusAmo, STS_pour_MAJ, idhote, Code_Rout_pour_MAJ, Domaine, Dtdb, Dtfn, critere3, Dtdb_AMC, Dtfn_AMC) = False Then
                        Update_Infos_AMC_Manuelle = False
                        Exit Function
                    ElseIf Num_MUT_FINESS > "" Then
                        Num_AMC_Lu = Num_MUT_FINESS
                    ElseIf Num_AMC > "" Then
                        Num_AMC_Lu = Num_AMC
                    End If
                    typeConv = ""
                Else
                    If Db_Database.Search_infos_Mutuelle(NUM_ADH_FINESS, Code_S3, Num_AMC_Lu, Edi, Dtdb, Dtfn, typeConv, critere3, Type_Convention, num_Mut_CARTE_ADH_FINESS) = False Then
                        Update_Infos_AMC_Manuelle = False
                        Exit Function
                    End If
                End If

                If Val(num_Mut_CARTE_ADH_FINESS) > 0 Then
                    Num_AMC_Lu = num_Mut_CARTE_ADH_FINESS
                End If

                If Val(Num_AMC_Lu) = 0 Then
                    Num_AMC_Lu = "00000000"
                End If

                Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

                ''GESTION PAR AD SOCIALE
                Topmutnum = True
                If Attestation_AMC_complete Then
                    Topmutnum = False
                End If

                Dim typeAttestationParticuliere As String = ""
                typeAttestationParticuliere = "Aucune"
                Select Case Num_AMC_Lu
                    Case "99999997", "88888888", "099999997", "088888888"
                        typeAttestationParticuliere = "CMU_C"
                        Topmutnum = False

                    Case "55555551"
                        typeAttestationParticuliere = "SORTANT_CMU"
                        Topmutnum = False

                    Case "75500017"
                        typeAttestationParticuliere = "AME_BASE"
                        Topmutnum = False

                    Case "11111119"
                        typeAttestationParticuliere = "ACS_A"
                        Topmutnum = True

                    Case "22222228"
                        typeAttestationParticuliere = "ACS_B"
                        Topmutnum = True

                    Case "33333337"
                        typeAttestationParticuliere = "ACS_C"
                        Topmutnum = True

                    Case Else
                        ' typeAttestPartic CMU MAJOR CMU_COMPL CMU_FACILE CMU_C CMU_0 AME_BASE SORTANT_CMU GAL_AM99 COOP_INTER IRGM_AM99
                End Select

                If Dtdb = "" And Dtfn = "" Then
                    typeAttestationParticuliere = "AUCUNE"
                End If
                If TypeAttestation = "ACS_A" OrElse TypeAttestation = "ACS_B" OrElse TypeAttestation = "ACS_C" Then
                    typeAttestationParticuliere = TypeAttestation
                End If

                If Val(Accueil.Zt_Option4.Text) <> 4 Then
                    If Topmutnum = False Then
                        Num_MUT_FINESS = Num_AMC_Lu
                        Num_AMC = ""

                    Else
                        Num_MUT_FINESS = ""
                        Num_AMC = Num_AMC_Lu

                    End If
                End If

                If Num_MUT_FINESS = "" Then
                    If Num_AMC = "" Then
                        If Dtdb_AMC > "" Then
                            Dtdb = Dtdb_AMC
                            Dtfn = Dtfn_AMC
                        End If
                    End If
                End If

                ' MAJ type convention '
                If num_Mut_CARTE_ADH_FINESS > "" Then
                    If Val(Accueil.Zt_Option4.Text) <> 4 Then

                        Select Case Type_Convention
                            Case "GU"
                                Topmutnum = False
                                Num_AMC = ""
                                Num_MUT_FINESS = num_Mut_CARTE_ADH_FINESS
                                typeConv = "RO"
                            Case "DRE"
                                Topmutnum = True
                                Num_AMC = num_Mut_CARTE_ADH_FINESS
                                Num_MUT_FINESS = ""
                        End Select

                    End If
                End If

                Update_Query = "UPDATE T_AttestationAMC SET T_AttestationAMC.pieceJustifAMC = ?, " &
                    "T_AttestationAMC.topGestionSeparee = " & Topmutnum & ", " &
                    "T_AttestationAMC.typeAttestationParticuliere = '" & typeAttestationParticuliere & "', " &
                    "T_AttestationAMC.numAMC = ?, " &
                    "T_AttestationAMC.mutnum = ?,  " &
                    "T_AttestationAMC.numEDI = ?, " &
                    "T_AttestationAMC.typeConv = ?, " &
                    "T_AttestationAMC.critSecondaire = ?, " &
                    "T_AttestationAMC.garanties = ?, " &
                    "T_AttestationAMC.numAdherent = ?, " &
                    "T_AttestationAMC.idAssure = '', " &
                    "T_AttestationAMC.typeContrat = 0, " &
                    "T_AttestationAMC.refusAMO = 0, " &
                    "T_AttestationAMC.indicTrait = " & indicTrait & ", " &
                    "T_AttestationAMC.aiguillageSTS = ?, " &
                    "T_AttestationAMC.codeRoutage = ?, " &
                    "T_AttestationAMC.idHote = ?, " &
                    "T_AttestationAMC.domaine = ?, " &
                    "T_AttestationAMC.dateDebut = ?, " &
                    "T_AttestationAMC.dateFin = ?, " &
                    "T_AttestationAMC.idConvention = '',  " &
                    "T_AttestationAMC.dateUpdate = Date() "

                Update_Query = Update_Query & "WHERE (((T_AttestationAMC.ETC_ID_FK)=" & Val(Accueil.Zt_Option1.Text) & "));"

                Dim posIndicTraitVide As Integer = 0
                posIndicTraitVide = InStr(Update_Query, "T_AttestationAMC.indicTrait = ,")
                If posIndicTraitVide > 0 Then
                    indicTrait = 0
                    Update_Query = "UPDATE T_AttestationAMC SET T_AttestationAMC.pieceJustifAMC = ?, " &
                    "T_AttestationAMC.topGestionSeparee = " & Topmutnum & ", " &
                    "T_AttestationAMC.typeAttestationParticuliere = '" & typeAttestationParticuliere & "', " &
                    "T_AttestationAMC.numAMC = ?, " &
                    "T_AttestationAMC.mutnum = ?,  " &
                    "T_AttestationAMC.numEDI = ?, " &
                    "T_AttestationAMC.typeConv = ?, " &
                    "T_AttestationAMC.critSecondaire = ?, " &
                    "T_AttestationAMC.garanties = ?, " &
                    "T_AttestationAMC.numAdherent = ?, " &
                    "T_AttestationAMC.idAssure = '', " &
                    "T_AttestationAMC.typeContrat = 0, " &
                    "T_AttestationAMC.refusAMO = 0, " &
                    "T_AttestationAMC.indicTrait = " & indicTrait & ", " &
                    "T_AttestationAMC.aiguillageSTS = ?, " &
                    "T_AttestationAMC.codeRoutage = ?, " &
                    "T_AttestationAMC.idHote = ?, " &
                    "T_AttestationAMC.domaine = ?, " &
                    "T_AttestationAMC.dateDebut = ?, " &
                    "T_AttestationAMC.dateFin = ?, " &
                    "T_AttestationAMC.idConvention = '',  " &
                    "T_AttestationAMC.dateUpdate = Date() "

                    Update_Query = Update_Query & "WHERE (((T_AttestationAMC.ETC_ID_FK)=" & Val(Accueil.Zt_Option1.Text) & "));"
                End If

                Tools.logs_prilavo("Update_Infos_AMC_Manuelle - " & Update_Query)

                Dim reader1 As OleDb.OleDbDataReader
                cnt = Connection.CreateCommand()
                cnt.CommandText = Update_Query
                ' The text values go as parameters, in the order of the ? in both forms of the query.
                For Each Valeur As String In {Pièce_Justif_AMC, Num_AMC, Num_MUT_FINESS, Edi, typeConv, critere3, T_Attestation_AMC, AMC_Adhérent, STS_pour_MAJ, Code_Rout_pour_MAJ, idhote, Domaine, Dtdb, Dtfn}
                    cnt.Parameters.AddWithValue("?", Valeur)
                Next
                Connection.Open()
                Try
                    reader1 = cnt.ExecuteReader()
                Catch exc As Exception
                    Connection.Close()
                    Update_Infos_AMC_Manuelle = False
                    Exit Function
                End Try
                While reader1.Read
                    Try
                        Connection.Close()
                        reader1.Close()
                        Update_Infos_AMC_Manuelle = True
                    Catch exc As Exception
                        reader1.Close()
                        Connection.Close()
                        Update_Infos_AMC_Manuelle = False
                    End Try
                    Exit Function
                End While
                Dim nbMaj As Integer = reader1.RecordsAffected
                reader1.Close()
                Connection.Close()
                Update_Infos_AMC_Manuelle = (nbMaj > 0)
            End If
        End If
    End Function


    'insertion des informations manuelle dans table AMC
    Public Function Insert_Infos_AMC_Manuelle()
        Dim Attestation_AMC_complete As Boolean = False
        Dim NUM_ADH_FINESS As Long = 0
        Dim Topmutnum As Boolean
        Dim cnt As OleDb.OleDbCommand

        Dim Admis_IDK As Boolean
        Admis_IDK = Db_Database.Search_Infos_Contrats(Val(Accueil.Zt_Option2.Text), Attestation_AMC_complete, NUM_ADH_FINESS)

        Dim Pièce_Justif_AMC As String = ""
        Pièce_Justif_AMC = Accueil.Zt_Option4.Text

        If Pièce_Justif_AMC = "" Then
            Pièce_Justif_AMC = "2"
        End If
        If Admis_IDK = 0 Then
            Insert_Infos_AMC_Manuelle = False
            Exit Function
        End If

        Dim Code_S3 As String = ""
        Dim Edi As String = ""
        Dim Num_AMC_Lu As String = ""
        Dim Num_MUT_FINESS As String = ""
        Dim Num_AMC As String = ""
        Dim T_Attestation_AMC As String = ""
        Dim AMC_Adhérent As String = ""
        Dim indicTrait As String = "Null"
        Dim refusAmo As String = ""
        Dim STS_pour_MAJ As String = ""
        Dim Code_Rout_pour_MAJ As String = ""
        Dim idhote As String = ""
        Dim Domaine As String = ""
        Dim Dtdb As String = ""
        Dim Dtfn As String = ""
        Dim critere3 As String = ""
        Dim Dtdb_AMC As String = ""
        Dim Dtfn_AMC As String = ""
        Dim typeConv As String = ""
        Dim Type_Convention As String = ""
        Dim num_Mut_CARTE_ADH_FINESS As String = ""

        ''recherche matricuel 
        If Val(Accueil.Zt_Option4.Text) = 4 Then

            If Search_infos_AMC_COMPLETE_ATT(Val(Accueil.Zt_Option1.Text), Num_MUT_FINESS, Num_AMC, T_Attestation_AMC, Edi, AMC_Adhérent,
                                             indicTrait, refusAmo, STS_pour_MAJ, idhote, Code_Rout_pour_MAJ, Domaine, Dtdb, Dtfn, critere3, Dtdb_AMC, Dtfn_AMC) = False Then
                Insert_Infos_AMC_Manuelle = False
                Exit Function
            End If
        Else

            If Db_Database.Search_infos_Mutuelle(NUM_ADH_FINESS, Code_S3, Num_AMC_Lu, Edi, Dtdb, Dtfn, typeConv, critere3, Type_Convention, num_Mut_CARTE_ADH_FINESS) = False Then
                Insert_Infos_AMC_Manuelle = False
                Exit Function
            End If
            If Val(num_Mut_CARTE_ADH_FINESS) > 0 Then
                Num_AMC_Lu = num_Mut_CARTE_ADH_FINESS
            End If


            If Val(Num_AMC_Lu) = 0 Then
                Num_AMC_Lu = "00000000"

            End If
        End If
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Topmutnum = True

        If Attestation_AMC_complete = False Then

            Topmutnum = True

            If Val(Accueil.Zt_Option4.Text) <> 4 Then Num_AMC = Num_AMC_Lu
        Else

            Topmutnum = False
            If Val(Accueil.Zt_Option4.Text) <> 4 Then Num_MUT_FINESS = Num_AMC_Lu
        End If

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim Query As String = ""
        Dim QueryENT As String = ""
        Dim typeAttestationParticuliere As String = ""

        typeAttestationParticuliere = "Aucune"
        Dim credit As Byte = 0
        Select Case Val(Num_AMC_Lu)
            Case "99999997"
                Num_AMC_Lu = "99999997"
                typeAttestationParticuliere = "CMU_C"
                Topmutnum = False

            Case "88888888"
                Num_AMC_Lu = "88888888"
                typeAttestationParticuliere = "CMU_C"
                Topmutnum = False

            Case "55555551"
                typeAttestationParticuliere = "SORTANT_CMU"
                Topmutnum = False

            Case "75500017"
                typeAttestationParticuliere = "AME_BASE"
                Topmutnum = False

            Case "11111119"
                typeAttestationParticuliere = "ACS_A"
                Topmutnum = True


            Case "22222228"
                typeAttestationParticuliere = "ACS_B"
                Topmutnum = True


            Case "33333337"
                typeAttestationParticuliere = "ACS_C"
                Topmutnum = True

            Case Else
                ' typeAttestPartic CMU MAJOR CMU_COMPL CMU_FACILE CMU_C CMU_0 AME_BASE SORTANT_CMU GAL_AM99 COOP_INTER IRGM_AM99
        End Select


        If Val(Accueil.Zt_Option4.Text) <> 4 Then
            If Topmutnum = False Then
                Num_MUT_FINESS = Num_AMC_Lu
                Num_AMC = ""

            Else
                Num_MUT_FINESS = ""
                Num_AMC = Num_AMC_Lu

            End If
        End If


        ' MAJ type convention '
        If num_Mut_CARTE_ADH_FINESS > "" Then
            If Val(Accueil.Zt_Option4.Text) <> 4 Then
                Select Case Type_Convention
                    Case "GU"
                        Topmutnum = False
                        Num_AMC = ""
                        Num_MUT_FINESS = num_Mut_CARTE_ADH_FINESS
                        typeConv = "RO"
                    Case "DRE"
                        Topmutnum = True
                        Num_AMC = num_Mut_CARTE_ADH_FINESS
                        Num_MUT_FINESS = ""
                End Select
            End If

        End If

        If indicTrait = "" Then
            indicTrait = "0"
        End If

        Query = "INSERT INTO T_AttestationAMC ( ETC_ID_FK, pieceJustifAMC, topGestionSeparee, typeAttestationParticuliere, numAMC, mutnum, " &
                "numEDI, typeConv, critSecondaire, garanties, numAdherent, idAssure, typeContrat, refusAMO, indicTrait, aiguillageSTS, codeRoutage, " &
                "idHote, domaine, dateDebut, dateFin, idConvention, DateUpdate ) " &
                "SELECT " & (Val(Accueil.Zt_Option1.Text)) & " AS ETC_ID_FK, ? AS pieceJustifAMC, " & Topmutnum & " AS topGestionSeparee, " &
                "'" & typeAttestationParticuliere & "' AS typeAttestationParticuliere, ? AS numAMC, ? AS mutnum, " &
                "? AS numEDI, ? AS typeConv, ? AS critSecondaire, ? AS garanties, " &
                "? AS numAdherent, '' AS idAssure, " & credit & " AS typeContrat, 0 AS refusAMO, " & indicTrait & " AS indicTrait, ? AS aiguillageSTS, " &
                "? AS codeRoutage, ? AS idHote, ? AS domaine, ? AS dateDebut, " &
                "? AS dateFin, '' AS idConvention, Date() as DateUpdate;"
        Tools.logs_prilavo("Insert_Infos_AMC_Manuelle - " & Query)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        cnt = Connection.CreateCommand()
        cnt.CommandText = Query
        For Each Valeur As String In {Pièce_Justif_AMC, Num_AMC, Num_MUT_FINESS, Edi, typeConv, critere3, T_Attestation_AMC, AMC_Adhérent, STS_pour_MAJ, Code_Rout_pour_MAJ, idhote, Domaine, Dtdb, Dtfn}
            cnt.Parameters.AddWithValue("?", Valeur)
        Next
        Try
            Connection.Open()
            Dim reader1 As OleDb.OleDbDataReader
            reader1 = cnt.ExecuteReader()
            reader1.Close()
            Connection.Close()
            Insert_Infos_AMC_Manuelle = True
        Catch exc As Exception
            MsgBox(exc.Message)
            Connection.Close()
            Insert_Infos_AMC_Manuelle = False
        End Try

    End Function

End Module
