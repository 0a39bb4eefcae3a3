' Reads billing data from an Access database through the module's shared Connection and hands it
' back through ByRef parameters, with a Boolean result that says whether a matching row was found.
' Each function rebuilds the connection string from the path in Accueil.ZtSvDb and runs one
' parameterized SELECT. It then copies row columns into the caller's variables with nzdbnull
' defaults and closes the reader and connection before returning. The lookups are independent of
' each other, but they share one Connection, so one call must finish before the next opens it.
Imports System.Data.OleDb

Partial Module Sv_Database

    Function get_SituationActive(ByRef numIdentFact, ByRef codeConv, ByRef spec, ByRef zoneTarif, ByRef zoneIK, ByRef agr1, ByRef agr2, ByRef agr3, ByRef condExercice, ByRef typeIdentStruct, ByRef numIdentStruct, ByRef nomStruct)
        Dim RequeteSelect As String
        Dim commandDB As OleDb.OleDbCommand
        Dim myReaderB As OleDb.OleDbDataReader
        Dim i As Byte
        Dim cle As String
        ' The path is read from the form on every call, so a changed database path takes effect on
        ' the next lookup.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        RequeteSelect = ""
        i = 0


        ' The match is on the identifier number and its key concatenated, so numIdentFact must
        ' already carry the key characters at its end.
        RequeteSelect = "SELECT [InfoSituation_NUM_IDFACPS] & [InfoSituation_CLE_IDFACPS] AS N_Fac_CPS, T_InfosSituation_CPS.* " _
                      & "FROM T_InfosSituation_CPS " _
                      & "WHERE ((([InfoSituation_NUM_IDFACPS] & [InfoSituation_CLE_IDFACPS])=?));"

        ' Only the SQL text is logged, not the parameter value.
        logs_prilavo("get_SituationActive - " & RequeteSelect)
        commandDB = Connection.CreateCommand()
        commandDB.CommandText = RequeteSelect
        ' Prefixing "" turns the argument into a string, so the comparison with the concatenated
        ' text column is a string comparison.
        commandDB.Parameters.AddWithValue("?", "" & numIdentFact)

        Connection.Open()
        myReaderB = commandDB.ExecuteReader()

        ' Only the first row is used, because both branches of the Try return inside the loop. If
        ' no row matches, control falls through to the final Return False and the ByRef arguments
        ' keep their incoming values.
        While myReaderB.Read()
            Try
                ' If a column read throws, the values already assigned stay changed even though
                ' the function returns False.
                codeConv = nzdbnull(myReaderB.Item("InfoSituation_COD_CONV"), "0")
                spec = nzdbnull(myReaderB.Item("InfoSituation_COD_SPEC"), "0")
                zoneTarif = nzdbnull(myReaderB.Item("InfoSituation_COD_Z_TAR"), "0")
                zoneIK = nzdbnull(myReaderB.Item("InfoSituation_COD_Z_IK"), "0")
                agr1 = nzdbnull(myReaderB.Item("InfoSituation_COD_AGR1"), "0")
                agr2 = nzdbnull(myReaderB.Item("InfoSituation_COD_AGR2"), "0")
                agr3 = nzdbnull(myReaderB.Item("InfoSituation_COD_AGR3"), "0")

                condExercice = nzdbnull(myReaderB.Item("InfoSituation_CPS_MODE_EXE"), "0")
                ' The numeric mode code becomes a letter: "1" gives "S" and "7" gives "B". Any
                ' code outside 0, 1, 4 and 7 is left as the raw text read from the column.
                Select Case Val(condExercice)
                    Case 0
                        condExercice = "L"
                    Case 1
                        condExercice = "S"
                    Case 4
                        condExercice = "R"
                    Case 7
                        condExercice = "B"
                End Select

                typeIdentStruct = nzdbnull(myReaderB.Item("InfoSituation_CPS_TYP_IDS"), "0")
                numIdentStruct = nzdbnull(myReaderB.Item("InfoSituation_CPS_NUM_IDS"), "")
                cle = ""
                cle = nzdbnull(myReaderB.Item("InfoSituation_CPS_CLE_IDS"), "")
                ' The structure identifier is the number followed by its key, so "12345" and "6"
                ' give "123456". A missing key leaves only the number.
                numIdentStruct = numIdentStruct & cle
                nomStruct = nzdbnull(myReaderB.Item("InfoSituation_RAIS_STR"), "")

                myReaderB.Close()
                Connection.Close()
                Return True
            Catch ex As Exception
                myReaderB.Close()
                Connection.Close()
                Return False
            End Try
        End While

        myReaderB.Close()
        Connection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Looks up the card-holder row for a card record by its foreign key and returns name, birth
    ''' data, rank, quality and the insured number with its key appended.
    ''' </summary>
    Function Search_Infos_CV_Beneficiaire(idAssure, ByRef typeIdentBenef, ByRef Qualite, ByRef nomBenef, ByRef prenomBenef, ByRef dateNaissBenef, ByRef rangNaiss, ByRef numSecu)
        Dim RequeteSelect As String
        Dim commandDB As OleDb.OleDbCommand
        Dim myReaderB As OleDb.OleDbDataReader
        Dim typeIdent As String
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        RequeteSelect = ""
        typeIdent = ""

        RequeteSelect = "SELECT T_InfosCarteVitale.* FROM T_InfosCarteVitale WHERE (((T_InfosCarteVitale.Info_ETC_ID_FK)=?)); "

        logs_prilavo("Search_Infos_CV_Beneficiaire - " & RequeteSelect)
        commandDB = Connection.CreateCommand()
        commandDB.CommandText = RequeteSelect
        ' CDbl runs before the connection is opened, so a non-numeric idAssure throws to the
        ' caller while the connection is still closed.
        commandDB.Parameters.AddWithValue("?", CDbl(idAssure))


        Connection.Open()
        myReaderB = commandDB.ExecuteReader()

        While myReaderB.Read()
            Try
                nomBenef = nzdbnull(myReaderB.Item("Info_CV_NOM_USG"), "0")
                prenomBenef = nzdbnull(myReaderB.Item("Info_CV_PRM_USG"), "0")
                dateNaissBenef = nzdbnull(myReaderB.Item("Info_CV_NAI_BEN"), "0")
                rangNaiss = nzdbnull(myReaderB.Item("Info_CV_BEN_RNG"), "0")
                ' The insured number and its key are concatenated into one string, and each part
                ' defaults to empty when null.
                numSecu = nzdbnull(myReaderB.Item("Info_CV_NIR_ASS"), "") & nzdbnull(myReaderB.Item("Info_CV_CLE_ASS"), "")
                Qualite = nzdbnull(myReaderB.Item("Info_CV_BEN_QLT"), "0")

                ' Both branches assign "A", so typeIdentBenef is "A" for every Qualite value read.
                Select Case Val(Qualite)
                    Case 0
                        typeIdentBenef = "A"
                    Case Else
                        typeIdentBenef = "A"
                End Select

                Connection.Close()
                myReaderB.Close()
                Return True
            Catch ex As Exception
                myReaderB.Close()
                ' Errors are shown to the user in a message box before False is returned.
                MsgBox(ex.Message)
                Connection.Close()
                Return False
            End Try
        End While

        myReaderB.Close()
        Connection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Reads the AMC attestation linked to a card record. Unlike the other lookups, this one reads
    ''' every matching row, so when several rows match, the last row's values are returned.
    ''' </summary>
    Function Search_Infos_AMC_Facturation(Id, ByRef pieceJustifAMC, ByRef topGestionSeparee, ByRef typeAttestationParticuliere, ByRef numAMC, ByRef Mutnum, ByRef numEDI, ByRef typeConv, ByRef critSecondaire, ByRef garanties, ByRef numAdherent, ByRef idAssureAMC, ByRef TypeContrat, ByRef refusAMO, ByRef indicTrait, ByRef aiguillageSTS, ByRef codeRoutage, ByRef idHote, ByRef domaine, ByRef dateDebut, ByRef dateFin, ByRef idConvention, ByRef dateUpdate)
        Dim RequeteSelect As String
        Dim commandDB As OleDb.OleDbCommand
        Dim myReaderB As OleDb.OleDbDataReader
        Dim CodeCarte As Long
        Dim TypeAttestation As String
        Dim parDate As DateTime
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        RequeteSelect = ""
        TypeAttestation = ""


        RequeteSelect = "SELECT T_AttestationAMC.*, T_AttestationAMC.ID FROM T_AttestationAMC WHERE (((T_AttestationAMC.ETC_ID_FK)=?));"

        commandDB = Connection.CreateCommand()
        commandDB.CommandText = RequeteSelect
        commandDB.Parameters.AddWithValue("?", CDbl(Id))

        logs_prilavo("Search_Infos_AMC_Facturation - " & RequeteSelect)
        Connection.Open()
        myReaderB = commandDB.ExecuteReader()
        ' CodeCarte stays 0 unless a row is read, and the check after the loop uses it to tell
        ' "found" from "not found".
        CodeCarte = 0
        While myReaderB.Read()
            Try
                pieceJustifAMC = nzdbnull(myReaderB.Item("pieceJustifAMC"), "0")
                ' This column is read without nzdbnull, so a database null reaches the caller as
                ' DBNull. refusAMO below is read the same way.
                topGestionSeparee = myReaderB.Item("topGestionSeparee")
                typeAttestationParticuliere = nzdbnull(myReaderB.Item("typeAttestationParticuliere"), "")
                numAMC = nzdbnull(myReaderB.Item("numAMC"), "")
                Mutnum = nzdbnull(myReaderB.Item("mutnum"), "")
                numEDI = nzdbnull(myReaderB.Item("numEDI"), "")
                typeConv = nzdbnull(myReaderB.Item("typeConv"), "")
                critSecondaire = nzdbnull(myReaderB.Item("critSecondaire"), "")
                garanties = nzdbnull(myReaderB.Item("garanties"), "")
                numAdherent = nzdbnull(myReaderB.Item("numAdherent"), "")
                idAssureAMC = nzdbnull(myReaderB.Item("idAssure"), "")
                ' The default here is the number 0, not an empty string like the neighbouring
                ' columns.
                TypeContrat = nzdbnull(myReaderB.Item("typeContrat"), 0)
                refusAMO = myReaderB.Item("refusAMO")
                indicTrait = nzdbnull(myReaderB.Item("indicTrait"), "")
                aiguillageSTS = nzdbnull(myReaderB.Item("aiguillageSTS"), "")
                codeRoutage = nzdbnull(myReaderB.Item("codeRoutage"), "")
                idHote = nzdbnull(myReaderB.Item("idHote"), "")
                domaine = nzdbnull(myReaderB.Item("domaine"), "")
                dateDebut = nzdbnull(myReaderB.Item("dateDebut"), "")
                dateFin = nzdbnull(myReaderB.Item("dateFin"), "")
                idConvention = nzdbnull(myReaderB.Item("idConvention"), "")
                CodeCarte = nzdbnull(myReaderB.Item("ETC_ID_FK"), 0)
            Catch ex As Exception
                MsgBox(ex.Message)
                myReaderB.Close()
                Connection.Close()
                Return False
            End Try
        End While

        myReaderB.Close()
        Connection.Close()
        ' When nothing was found, pieceJustifAMC is still forced to "0", so callers get a usable
        ' value even when the function returns False.
        If (CodeCarte = 0) Then
            pieceJustifAMC = "0"
            Return False
        Else
            ' An empty justification read from the row is normalised to "0", the same value used
            ' when no row exists.
            If (Len(pieceJustifAMC) = 0) Then pieceJustifAMC = "0"

            If (Len(dateDebut) > 0) Then
                ' The stored text is rearranged by character position. Characters 7–8, 5–6 and 1–4
                ' become day/month/year separated by slashes, so the text must be at least eight
                ' characters long in year-month-day order.
                dateDebut = dateDebut.Substring(6, 2) & "/" & dateDebut.Substring(4, 2) & "/" & dateDebut.Substring(0, 4)
                Try
                    ' The conversion result is not kept. Only dateDebut, now in slash form, is
                    ' returned, and a failed conversion is ignored.
                    parDate = Convert.ToDateTime(dateDebut)
                Catch ex As Exception

                End Try
            End If
            If (Len(dateFin) > 0) Then
                ' dateFin gets the same year-month-day to day/month/year rearrangement as
                ' dateDebut.
                dateFin = dateFin.Substring(6, 2) & "/" & dateFin.Substring(4, 2) & "/" & dateFin.Substring(0, 4)
                Try
                    parDate = Convert.ToDateTime(dateFin)
                Catch ex As Exception

                End Try
            End If
            Return True
        End If

    End Function

End Module
