' These functions decide whether a visit date falls inside a coverage period stored for an insured
' person in an Access database opened through the ACE OLE DB provider. Each one turns the visit
' date into an eight-digit year-month-day value and points the shared module-level Connection at
' the path typed in Accueil.ZtSvDb. It then runs a one-parameter query on the person's id and
' examines only the first row returned. Missing start or end dates are widened to default bounds
' before the comparison. Every Return first closes the reader and the shared connection, so the
' next caller can open it again.
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Drawing


Partial Module Sv_Database

#Region "Search_Periode_AMO_CV"

    ''' <summary>
    ''' Validation d etat de drots CV 
    ''' </summary>
    Public Function Search_Periode_AMO_CV(ByVal DateVisite_g, ByVal IdAssure, ByRef Info_CV_DAMO_DEB, ByRef Info_CV_DAMO_Fin, ByVal Migrant)
        ' Padding the year to four digits and the month and day to two makes the string read as a
        ' number in calendar order: a month of 7 becomes 07, so the value always has eight digits.
        Dim Dateverification = Format(DateVisite_g.year, "0000") & Format(DateVisite_g.month, "00") & Format(DateVisite_g.Day, "00")
        ' The connection string is rebuilt on each call from the on-screen text, so changing that
        ' field changes which database file is read.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim sql_search_P_AMO As String = ""

        ' The ? placeholder is filled by position from the single parameter added below; OLE DB
        ' ignores the parameter name, so only the order matters.
        sql_search_P_AMO = "SELECT T_InfosCarteVitale.* FROM T_InfosCarteVitale" _
        & " WHERE (((T_InfosCarteVitale.Info_ETC_ID_FK)=?));"


        Dim cmd_Search_P_AMO As OleDbCommand = Connection.CreateCommand
        cmd_Search_P_AMO.CommandText = sql_search_P_AMO
        cmd_Search_P_AMO.Parameters.AddWithValue("@IdAssure", IdAssure)
        Connection.Open()
        Dim reader_Search_P_AMO As OleDbDataReader
        reader_Search_P_AMO = ExecuteReaderOrClose(cmd_Search_P_AMO)
        ' Byte holds the number of period pairs stored on the card row; a stored value above 255
        ' fails the conversion inside the Try and ends in the Catch.
        Dim NBR_DRt As Byte = 0

        ' Every branch inside the Try returns, so only the first matching row is ever examined;
        ' with no row the loop is skipped and the function returns False below.
        While reader_Search_P_AMO.Read
            Try
                NBR_DRt = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_NB_DRT_AMO"), 0)
                ' With no periods recorded, the ByRef outputs are filled with the widest default
                ' range, 20000101 to 20991231, but the function still reports False.
                If NBR_DRt = 0 Then
                    Info_CV_DAMO_Fin = "20991231"
                    Info_CV_DAMO_DEB = "20000101"
                    reader_Search_P_AMO.Close()
                    Connection.Close()
                    Return False
                End If
                ' Periods are tested in order from 1 upward, and the first one that contains the
                ' visit date wins; the ByRef arguments then hold that period, and if none matches
                ' they hold the last period tested after defaults.
                For i = 1 To NBR_DRt
                    Select Case i
                        Case 1
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_1"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_1"), 0)
                        Case 2
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_2"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_2"), 0)
                        Case 3
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_3"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_3"), 0)
                        Case 4
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_4"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_4"), 0)
                        Case 5
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_5"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_5"), 0)
                        Case 6
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_6"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_6"), 0)
                        Case 7
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_7"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_7"), 0)
                        Case 8
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_8"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_8"), 0)
                        Case 9
                            Info_CV_DAMO_DEB = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_DEB_9"), 0)
                            Info_CV_DAMO_Fin = Nzdbnull(reader_Search_P_AMO.Item("Info_CV_DAMO_FIN_9"), 0)
                    End Select
                    ' When both bounds are empty, the period collapses to the single day 20000101
                    ' instead of becoming open-ended, so it matches only that value.
                    If Val(Info_CV_DAMO_DEB) = 0 And Val(Info_CV_DAMO_Fin) = 0 Then
                        Info_CV_DAMO_DEB = "20000101"
                        Info_CV_DAMO_Fin = "20000101"
                    End If
                    ' A missing end alone makes the period open-ended up to 20991231.
                    If Val(Info_CV_DAMO_Fin) = 0 Then
                        Info_CV_DAMO_Fin = "20991231"
                    End If
                    ' A missing start alone makes the period run from 20000101.
                    If Val(Info_CV_DAMO_DEB) = 0 Then
                        Info_CV_DAMO_DEB = "20000101"
                    End If

                    ' Val turns the visit string into a number, and the bounds are converted for
                    ' the comparison, so they must hold plain yyyymmdd digits; with a defaulted
                    ' end of 20991231, any visit value from the start onward passes.
                    If Val(Dateverification) >= Info_CV_DAMO_DEB And Val(Dateverification) <= Info_CV_DAMO_Fin Then
                        reader_Search_P_AMO.Close()
                        Connection.Close()
                        Return True
                    End If
                Next i
                ' No stored period contained the visit date.
                reader_Search_P_AMO.Close()
                Connection.Close()
                Return False

            Catch
                ' Any failure while reading or converting a column ends the search as not covered.
                reader_Search_P_AMO.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' Reached only when the query returned no row for this id.
        reader_Search_P_AMO.Close()
        Connection.Close()
        Return False

    End Function

#End Region

#Region "Search_Periode_AMC_CV"

    ''' <summary>
    ''' Validation d etat de droits
    ''' </summary>
    Public Function Search_Periode_AMC_CV(ByVal DateVisite_g, ByVal IdAssure, ByVal Info_CV_DAMC_DEB, ByVal Info_CV_DAMC_FIN, ByVal numMutuelle)
        ' Same eight-digit visit value as in the AMO check; here the period bounds are ByVal, so
        ' the caller never sees the dates that were tested.
        Dim Dateverification = Format(DateVisite_g.year, "0000") & Format(DateVisite_g.month, "00") & Format(DateVisite_g.Day, "00")
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim sql_search_P_AMC As String = ""
        sql_search_P_AMC = "SELECT T_InfosCarteVitale.* FROM T_InfosCarteVitale" _
        & " WHERE (((T_InfosCarteVitale.Info_ETC_ID_FK)=?));"


        Dim cmd_Search_P_AMC As OleDbCommand = Connection.CreateCommand
        cmd_Search_P_AMC.CommandText = sql_search_P_AMC
        cmd_Search_P_AMC.Parameters.AddWithValue("@IdAssure", IdAssure)
        Connection.Open()
        Dim reader_Search_P_AMC As OleDbDataReader
        reader_Search_P_AMC = ExecuteReaderOrClose(cmd_Search_P_AMC)

        Dim NBR_DRt As Byte = 0
        Dim Info_CV_MUT_NUM As String = ""
        Dim CouvertureMut As Boolean = False
        While reader_Search_P_AMC.Read
            Try
                ' The card's mutual number is compared with the requested one before any date is
                ' read.
                Info_CV_MUT_NUM = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_MUT_NUM"), 0)
                ' The numeric comparison through Val ignores leading zeros and trailing
                ' non-digits, so "00123" matches "123".
                If Val(Info_CV_MUT_NUM) = Val(numMutuelle) Then
                    CouvertureMut = True
                End If
                If CouvertureMut = False Then
                    ' The exact string comparison is a second chance when the numeric forms
                    ' differ.
                    If Info_CV_MUT_NUM = numMutuelle Then
                        CouvertureMut = True
                    End If

                End If
                ' A card issued for another mutual is rejected without looking at its periods.
                If CouvertureMut = False Then
                    reader_Search_P_AMC.Close()
                    Connection.Close()
                    Return False
                End If
                NBR_DRt = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_NB_DRT_MUT"), 0)
                ' Unlike the AMO check, a zero period count gives False and no default range.
                If NBR_DRt = 0 Then
                    reader_Search_P_AMC.Close()
                    Connection.Close()
                    Return False
                End If
                ' Same first-match scan as the AMO check, but over the Info_CV_DMUT period
                ' columns.
                For i = 1 To NBR_DRt
                    Select Case i
                        Case 1
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_1"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_1"), 0)
                        Case 2
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_2"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_2"), 0)
                        Case 3
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_3"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_3"), 0)
                        Case 4
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_4"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_4"), 0)
                        Case 5
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_5"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_5"), 0)
                        Case 6
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_6"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_6"), 0)
                        Case 7
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_7"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_7"), 0)
                        Case 8
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_8"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_8"), 0)
                        Case 9
                            Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_DEB_9"), 0)
                            Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("Info_CV_DMUT_FIN_9"), 0)
                    End Select
                    ' The same defaults apply: both bounds empty gives the single day 20000101, a
                    ' missing end gives 20991231, and a missing start gives 20000101.
                    If Val(Info_CV_DAMC_DEB) = 0 And Val(Info_CV_DAMC_FIN) = 0 Then
                        Info_CV_DAMC_DEB = "20000101"
                        Info_CV_DAMC_FIN = "20000101"
                    End If
                    If Val(Info_CV_DAMC_FIN) = 0 Then
                        Info_CV_DAMC_FIN = "20991231"
                    End If
                    If Val(Info_CV_DAMC_DEB) = 0 Then
                        Info_CV_DAMC_DEB = "20000101"
                    End If
                    ' The first period containing the visit value returns True.
                    If Val(Dateverification) >= Info_CV_DAMC_DEB And Val(Dateverification) <= Info_CV_DAMC_FIN Then
                        reader_Search_P_AMC.Close()
                        Connection.Close()
                        Return True
                    End If
                Next i
                ' The mutual matched, but none of its periods covers the visit.
                reader_Search_P_AMC.Close()
                Connection.Close()
                Return False
            Catch
                ' Read or conversion errors count as not covered.
                reader_Search_P_AMC.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' No card row exists for this id.
        reader_Search_P_AMC.Close()
        Connection.Close()
        Return False
    End Function


    ''' <summary>
    ''' Validation de droits AMC attestation
    ''' </summary>
    Public Function Search_Periode_AMC_Att(ByVal DateVisite_g, ByVal IdAssure, ByRef Info_CV_DAMC_DEB, ByRef Info_CV_DAMC_FIN, ByVal numMutuelle)
        ' This check uses the AMC attestation table instead of the card table; each attestation
        ' row holds a single period, and that period is returned through the ByRef bounds.
        Dim Dateverification = Format(DateVisite_g.year, "0000") & Format(DateVisite_g.month, "00") & Format(DateVisite_g.Day, "00")
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim sql As String = ""
        ' Rows are matched on ETC_ID_FK, the attestation table's link to the insured person.
        sql = "SELECT T_AttestationAMC.* FROM T_AttestationAMC WHERE (((T_AttestationAMC.ETC_ID_FK)=?));"

        Dim cmd_Search_P_AMC As OleDbCommand = Connection.CreateCommand
        cmd_Search_P_AMC.CommandText = sql
        cmd_Search_P_AMC.Parameters.AddWithValue("@IdAssure", IdAssure)
        Connection.Open()
        Dim reader_Search_P_AMC As OleDbDataReader
        reader_Search_P_AMC = ExecuteReaderOrClose(cmd_Search_P_AMC)

        Dim Info_CV_MUT_NUM As String = ""
        Dim NumAMC As String = ""
        While reader_Search_P_AMC.Read
            Try
                ' An empty or null column becomes "" here, so the non-empty tests below can rely
                ' on a string.
                Info_CV_MUT_NUM = Nzdbnull(reader_Search_P_AMC.Item("mutnum"), "")
                NumAMC = Nzdbnull(reader_Search_P_AMC.Item("numAMC"), "")
                ' When both columns are filled, mutnum takes precedence over numAMC.
                If Nz(Info_CV_MUT_NUM, "") > "" Then
                    numMutuelle = Info_CV_MUT_NUM
                ElseIf Nz(NumAMC, "") > "" Then
                    numMutuelle = NumAMC
                End If
                ' Null dates become 0 so that the default rules below can fill them.
                Info_CV_DAMC_DEB = Nzdbnull(reader_Search_P_AMC.Item("dateDebut"), 0)
                Info_CV_DAMC_FIN = Nzdbnull(reader_Search_P_AMC.Item("dateFin"), 0)
                ' The same defaults as the card checks: both empty gives the single day 20000101,
                ' a missing end gives 20991231, and a missing start gives 20000101.
                If Val(Info_CV_DAMC_DEB) = 0 And Val(Info_CV_DAMC_FIN) = 0 Then
                    Info_CV_DAMC_DEB = "20000101"
                    Info_CV_DAMC_FIN = "20000101"
                End If
                If Val(Info_CV_DAMC_FIN) = 0 Then
                    Info_CV_DAMC_FIN = "20991231"
                End If
                If Val(Info_CV_DAMC_DEB) = 0 Then
                    Info_CV_DAMC_DEB = "20000101"
                End If
                ' With one period per row there is nothing more to scan, so a miss returns False
                ' at once and any later rows are never read.
                If Val(Dateverification) >= Info_CV_DAMC_DEB And Val(Dateverification) <= Info_CV_DAMC_FIN Then
                    reader_Search_P_AMC.Close()
                    Connection.Close()
                    Return True
                Else
                    reader_Search_P_AMC.Close()
                    Connection.Close()
                    Return False
                End If
            Catch
                ' Read or conversion errors count as not covered.
                reader_Search_P_AMC.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' No attestation row exists for this id.
        reader_Search_P_AMC.Close()
        Connection.Close()
        Return False
    End Function

#End Region

End Module
