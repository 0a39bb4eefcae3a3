Imports System.Data.OleDb
Imports System.IO

Module DB_Donnees


    ''' <summary>
    ''' Writes one CSV line per customer with a visit on or after Dte_Reference. Nam_File receives
    ''' the full path and Nam_File_FTP the bare file name. Returns True once the file is closed, and
    ''' False on the first row error.
    ''' </summary>
    Public Function Get_infos_Visite(ByRef Dte_Reference, ByRef NumSiret, ByRef CodePostal, ByRef Nam_File, ByRef Nam_File_FTP)


        Dim NumMobile As Long
        Dim DatMax As Date
        Dim Derniere_Facture As Date
        Dim Derniere_Facture2 As Date

        Dim CurDateStr As String
        Dim CurGenre As Byte
        Dim civilite, CurNom, CurPrenom As String
        Dim DateNaiss As Date
        Dim DteOpticien As String
        Dim EMail As String
        Dim Mobile As String
        Dim Result As String
        Dim CurNumCli As Long
        Dim CurNumCliBis As Long

        ' The shared connection is pointed at the work database (ZtWrkDb), while Db_Fidelity
        ' points it at ZtFidDb. The string is set on every call, and ConnectionString can only
        ' change while the connection is closed.
        Db_Fidelity.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"

        Dim query As String
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader

        Dim Pass_Mailing As Boolean

        query = ""


        ' Access reads #...# date literals month first, so the date is built as MM/dd/yyyy. For
        ' example, 5 March 2022 gives #03/05/2022#.
        CurDateStr = Format(Dte_Reference.Month, "00") & "/" & Format(Dte_Reference.Day, "00") & "/" & Format(Dte_Reference.Year, "0000")

        query = "SELECT [Saisie des Clients].N°, [Saisie des Clients].Nom, [Saisie des Clients].Prénom, [Saisie des Clients].Genre, [Saisie des Clients].[Date Naissance], [Saisie des Clients].Option, E_Mail.E_Mail, Max([Fiche Technique Optique].[Facture Editée le]) AS [MaxDeFacture Editée le], Max([Fiche Technique Lentille].[Facture Editée le]) AS [MaxDeFacture Editée le1], [Saisie des Clients].PasEnvoiMailing "

        query = query & "FROM (([Saisie des Clients] LEFT JOIN [Fiche Technique Optique] ON [Saisie des Clients].N° = [Fiche Technique Optique].Lien) LEFT JOIN E_Mail ON [Saisie des Clients].N° = E_Mail.Lien) LEFT JOIN [Fiche Technique Lentille] ON [Saisie des Clients].N° = [Fiche Technique Lentille].Lien "
        ' E_Mail is a grouping column, so a customer with several addresses returns several rows.
        ' The ORDER BY keeps those rows adjacent, and the duplicate check below relies on that.
        query = query & "GROUP BY [Saisie des Clients].N°, [Saisie des Clients].Nom, [Saisie des Clients].Prénom, [Saisie des Clients].Genre, [Saisie des Clients].[Date Naissance], [Saisie des Clients].Option, E_Mail.E_Mail, [Saisie des Clients].Nom, [Saisie des Clients].PasEnvoiMailing "

        ' A customer qualifies when either the latest optical visit or the latest lens visit is on
        ' or after the reference date.
        query = query & "HAVING (((Max([Fiche Technique Optique].[Date Visite]))>=#" + CurDateStr + "#)) OR (((Max([Fiche Technique Lentille].[Date Visite 1]))>=#" + CurDateStr + "#)) "
        query = query & "ORDER BY [Saisie des Clients].N°;"


        command = Db_Fidelity.Connection.CreateCommand

        command.CommandText = query

        Db_Fidelity.Connection.Open()
        reader = command.ExecuteReader()

        ' Create the file.

        Nam_File = Application.StartupPath & "\" & NumSiret & "_" & Accueil.Zt_Option4.Text & "_" & CodePostal & "_" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & ".CSV"
        Nam_File_FTP = NumSiret & "_" & Accueil.Zt_Option4.Text & "_" & CodePostal & "_" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & ".CSV"

        Dim sw As StreamWriter = New StreamWriter(CStr(Nam_File), False)

        Dim Ligne As String = ""

        Ligne = "Civilite;nom;prenom;mail;mobile;dateNaissance;dateVente"
        ' Write one line of text
        sw.WriteLine(Ligne)

        CurPrenom = ""
        civilite = ""
        Mobile = ""
        EMail = ""
        Result = ""
        Do Until reader.Read = False

            Try


                CurNom = Tools.nzdbnull(reader("Nom"), "")

                CurPrenom = Tools.nzdbnull(reader("Prénom"), "")

                CurGenre = CByte(Tools.nzdbnull(reader("Genre"), 0))

                Try
                    DateNaiss = CDate(Tools.nzdbnull(reader("Date Naissance"), Nothing))

                Catch ex As Exception
                    ' 1800 marks a missing birth date. The year test below turns it into an empty
                    ' field.
                    DateNaiss = #1/1/1800#
                End Try

                Try
                    Pass_Mailing = CBool(Tools.nzdbnull(reader("PasEnvoiMailing"), False))
                Catch ex As Exception
                    Pass_Mailing = False
                End Try


                NumMobile = CLng(Tools.nzdbnull(reader("Option"), 0))

                EMail = Tools.nzdbnull(reader("E_Mail"), 0)
                CurNumCli = CLng(Tools.nzdbnull(reader("N°"), 0))

                Try
                    Derniere_Facture = CDate(Tools.nzdbnull(reader("MaxDeFacture Editée le"), Nothing))
                Catch ex As Exception
                    ' A missing invoice date falls back to 1 January 2000 so that the other date
                    ' wins the comparison. If both are missing, the sale date is written as
                    ' 01/01/2000.
                    Derniere_Facture = #1/1/2000#
                End Try

                Try
                    Derniere_Facture2 = CDate(Tools.nzdbnull(reader("MaxDeFacture Editée le1"), #1/1/2000#))
                Catch ex As Exception
                    Derniere_Facture2 = #1/1/2000#
                End Try

                If Derniere_Facture >= Derniere_Facture2 Then
                    DatMax = Derniere_Facture
                Else
                    DatMax = Derniere_Facture2

                End If
                ' Codes 1 to 3 map to titles. Any other value, including 0 from a null, gives
                ' "M.".
                Select Case CurGenre

                    Case 1
                        civilite = "Melle"
                    Case 2
                        civilite = "Mme"
                    Case 3
                        civilite = "Mr"
                    Case Else
                        civilite = "M."

                End Select

                ' The mobile number comes from the Option column, padded to ten digits. For
                ' example, 612345678 becomes 0612345678, and 0 becomes an empty field.
                Mobile = Format(NumMobile, "0000000000")

                If Val(Mobile) = 0 Then
                    Mobile = ""
                End If

                If Val(Year(DateNaiss)) <> 1800 Then
                    ' CSV dates are written day first (dd/MM/yyyy), unlike the query literal.
                    DteOpticien = Format(DateNaiss.Day, "00") & "/" & Format(DateNaiss.Month, "00") & "/" & Format(DateNaiss.Year, "0000")
                Else
                    DteOpticien = ""

                End If

                Result = Format(DatMax.Day, "00") & "/" & Format(DatMax.Month, "00") & "/" & Format(DatMax.Year, "0000")

                ' Only the first row for each customer number is written.
                If CurNumCli <> CurNumCliBis Then

                    ' Opted-out customers are never written. CurNumCliBis is still updated, so
                    ' their further rows are skipped too.
                    If Pass_Mailing = False Then
                        'Ecrire ligne dans le fichier csv
                        Ligne = civilite & ";" & CurNom & ";" & CurPrenom & ";" & EMail & ";" & Mobile & ";" & DteOpticien & ";" & Result
                        ' Write one line of text
                        sw.WriteLine(Ligne)
                    End If

                End If

                CurNumCliBis = CurNumCli


            Catch ex As Exception

                ' Code 100 with the message is the error status shown on the form.
                Accueil.ZtCode.Text = "100"
                Accueil.ZtLibelle.Text = ex.Message

                reader.Close()
                MsgBox(ex.Message)
                Db_Fidelity.Connection.Close()

                Get_infos_Visite = False
                Exit Function

            End Try


        Loop

        reader.Close()

        Db_Fidelity.Connection.Close()

        sw.Close()

        Get_infos_Visite = True


    End Function


    ''' <summary>
    ''' Reads SIRET and postcode from the Paramètres row Nu=1. Returns True on the first row read,
    ''' and False when there is no row or the read fails.
    ''' </summary>
    Public Function Get_infos_Siret(ByRef NumSiret, ByRef CodePostal)


        Db_Fidelity.Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtWrkDb.Text & ";"


        Dim query As String
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader

        query = ""

        query = "SELECT Paramètres.* FROM Paramètres WHERE (((Paramètres.Nu)=1));"


        command = Db_Fidelity.Connection.CreateCommand


        command.CommandText = query


        Db_Fidelity.Connection.Open()
        reader = command.ExecuteReader()

        Do Until reader.Read = False

            Try

                NumSiret = Tools.nzdbnull(reader("SIRET"), "")
                CodePostal = Tools.nzdbnull(reader("Code Postal"), "")


                reader.Close()
                Db_Fidelity.Connection.Close()

                Get_infos_Siret = True
                Exit Function

            Catch ex As Exception

                NumSiret = Nothing
                reader.Close()
                Db_Fidelity.Connection.Close()

                Get_infos_Siret = False
                Exit Function
            End Try

        Loop

        reader.Close()
        Db_Fidelity.Connection.Close()

        Get_infos_Siret = False
        Exit Function

    End Function

End Module
