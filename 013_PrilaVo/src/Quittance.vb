''' <summary>
''' Window that shows one payment receipt from the embedded report "PrilaVo.Quittance.rdlc" and
''' closes on the button at the bottom.
''' </summary>
Public Class Quittance

    Private Sub Quittance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Rv_Quittance.RefreshReport()
    End Sub

    ''' <summary>
    ''' Runs when the report viewer loads and fills every report parameter from database lookups, in
    ''' three groups: issuer, invoice figures and beneficiary. Each SetParameters call passes a
    ''' single parameter.
    ''' </summary>
    Private Sub ReportViewer1_Load(sender As Object, e As EventArgs) Handles Rv_Quittance.Load
        '-- AFFICHAGE DES INFORMATIONS DE L'ENTETE ------------------------------------------------------------------------------
        '--
        Dim nuEmetteur As String = ""
        Dim prenomEmetteur As String = "", referenceEmetteur As String = ""
        ' The three empty strings are handed to the lookup for issuer 1 to fill. If it leaves them
        ' empty, the issuer parameters print blank.
        Call Sv_Database.Get_Emetteur(1, nuEmetteur, prenomEmetteur, referenceEmetteur)
        ' The first name and reference are joined with a space before nz is applied, so two empty
        ' values give a single space.
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("nomEmetteur", nz(prenomEmetteur & " " & referenceEmetteur)))
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("nuEmetteur", nuEmetteur))

        '-- AFFICHAGE DES INFORMATIONS DECOMPTABLES -----------------------------------------------------------------------------
        '--
        Dim noFacture As String = "", retour As Boolean = False
        Dim tpAmo As Double = 0.0, tpAmc As Double = 0.0
        Dim dateFacture As Date, mtFacture As Double = 0.0, dateTransmission As Date, nuBatch As String = ""
        Dim dateDateNuagePaper As Date, scNuFact As String = "", origineVersement As String = ""
        Dim mtRegle As Double = 0.0, dateReglement As Date, estVenteActive As Boolean = False, dateVente As Date

        ' The dates have no initial value, so any date the lookup does not fill keeps the Date
        ' default. Dates and doubles go through CStr below, which formats them with the current
        ' culture's date layout and decimal separator.
        retour = tmp_Database.Search_infos_Dossiers(noFacture, dateFacture, tpAmc, tpAmo, mtFacture, dateTransmission, nuBatch, dateDateNuagePaper, scNuFact, origineVersement, mtRegle, dateReglement, estVenteActive, dateVente)
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("dateFacture", CStr(dateFacture)))
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("noFacture", noFacture))
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("tpAmo", CStr(tpAmo)))
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("tpAmc", CStr(tpAmc)))
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("mtFacture", CStr(mtFacture)))

        '-- AFFICHAGE DES INFORMATIONS BENEFICIAIRE  -----------------------------------------------------------------------------
        '--
        Dim numIdentifiant As Long
        Dim nomBeneficiaire As String = "", prenomBeneficiaire As String = "", referenceBeneficiaire As String = ""
        Dim identificationAmo As String = "", identificationAmc As String = "", adresseGestionnaire As String = "", cpGestionnaire As String = ""
        Dim villeGestionnaire As String = "", amcDenomination As String = "", registreAMC As String = "", adresseEmetteur As String = "", emailEmetteur As String = ""
        Dim sexeBeneficiaire As Integer = 0, userBeneficiaire As String = ""
        ' This starting value is what remains in the field if the civil-status lookup does not
        ' overwrite it.
        Dim dateLimiteEdition As Date = #1/1/1960#
        Dim estDecede As Boolean = False

        Call tmp_Database.Search_infos_EtatCivil(numIdentifiant, nomBeneficiaire, prenomBeneficiaire, referenceBeneficiaire, identificationAmo, identificationAmc,
                                                 adresseGestionnaire, cpGestionnaire, villeGestionnaire, amcDenomination, registreAMC, adresseEmetteur,
                                                 emailEmetteur, sexeBeneficiaire, userBeneficiaire, dateLimiteEdition, estDecede)


        ' Builds one display string as "NAME FIRSTNAME (REFERENCE)" from three separate lookup
        ' results.
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("referenceBeneficiaire", nomBeneficiaire & " " & prenomBeneficiaire & " (" & referenceBeneficiaire & ")"))
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("identificationAmc", identificationAmc))

        Dim codeAmo As String = "", codeAgence As String = "", codeEdition As String = "", amoDenomination As String = ""

        ' Only a 9-character identifier is split. For example, "123456789" gives codeAmo "12",
        ' codeAgence "345" and codeEdition "6789". Any other length leaves all three codes empty,
        ' and the organism lookup runs with empty codes.
        If Len(identificationAmo) = 9 Then
            codeAmo = identificationAmo.Substring(0, 2)
            codeAgence = identificationAmo.Substring(2, 3)
            codeEdition = identificationAmo.Substring(5, 4)
        End If

        ' get_Organisme reports through its Boolean result whether it found a match. On failure it
        ' is tried once more with edition "0000". The result of that retry is not checked, so
        ' amoDenomination can stay empty.
        retour = tmp_Database.get_Organisme(codeAmo, codeAgence, codeEdition, amoDenomination)
        If Not retour Then
            codeEdition = "0000"
            Call tmp_Database.get_Organisme(codeAmo, codeAgence, codeEdition, amoDenomination)
        End If

        ' Trim removes the leading space when no denomination was found, so the value becomes
        ' "(123456789)" instead of " (123456789)".
        identificationAmo = Trim(amoDenomination & " (" & identificationAmo & ")")
        Rv_Quittance.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter("identificationAmo", identificationAmo))

        '--
        Rv_Quittance.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
    End Sub

    ''' <summary>
    ''' Closes only this receipt window.
    ''' </summary>
    Private Sub Bt_Close_Click(sender As Object, e As EventArgs) Handles Bt_Close.Click
        Me.Close()
    End Sub


End Class
