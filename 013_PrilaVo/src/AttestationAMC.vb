''' <summary>
''' Shows and saves the AMC attestation (T_AttestationAMC) of the record in Accueil.Zt_Option1.
''' </summary>
Public Class AttestationAMC

    Private Sub AttestationAMC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tbPiece As New DataTable()
        tbPiece.Columns.Add("C1")
        tbPiece.Columns.Add("C2")
        tbPiece.Rows.Add("0", "0 - Le patient n'a présenté aucun Justificatif")
        tbPiece.Rows.Add("1", "1 - le PS a vérifié les droits du patient sur le serveur de l'AMC")
        tbPiece.Rows.Add("2", "2 - le PS a vérifié les droits du patient sur un autre support que la carte vitale")
        tbPiece.Rows.Add("3", "3 - Demande de Prise en Charge")
        tbPiece.Rows.Add("4", "4 - L'assuré a présenté sa carte Vitale")
        tbPiece.Rows.Add("A", "A - Les droits ont été récupérés sur ADR")
        Cb_PieceJustificative.DataSource = tbPiece
        Cb_PieceJustificative.ValueMember = "C1"
        Cb_PieceJustificative.DisplayMember = "C2"

        Dim tbType As New DataTable()
        tbType.Columns.Add("C1")
        tbType.Columns.Add("C2")
        For Each typeAtt As String In New String() {"AUCUNE", "CMU_C", "SORTANT_CMU", "AME_BASE", "ACS_A", "ACS_B", "ACS_C"}
            tbType.Rows.Add(typeAtt, typeAtt)
        Next
        Cb_TypeAttestation.DataSource = tbType
        Cb_TypeAttestation.ValueMember = "C1"
        Cb_TypeAttestation.DisplayMember = "C2"

        Dim tbTrait As New DataTable()
        tbTrait.Columns.Add("C1")
        tbTrait.Columns.Add("C2")
        tbTrait.Rows.Add("", "")
        For i As Integer = 0 To 9
            tbTrait.Rows.Add(CStr(i), CStr(i))
        Next
        Cb_IndicateurTraitement.DataSource = tbTrait
        Cb_IndicateurTraitement.ValueMember = "C1"
        Cb_IndicateurTraitement.DisplayMember = "C2"

        Dim dateUpdate As Date
        Dim idAttestation As Long = 0
        Dim typeAttestation As String = ""
        ' A record with no attestation yet gets the default row first.
        If Search_Infos_AMC(dateUpdate, idAttestation, typeAttestation) = False Then
            Call Insert_Attestation()
            Call Search_Infos_AMC(dateUpdate, idAttestation, typeAttestation)
        End If
        Call Search_Infos_AMC_Complete(idAttestation)
    End Sub

    Private Sub Chb_Dt_DateDebut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_Dt_DateDebut.CheckedChanged
        Dt_DateDebut.Enabled = Chb_Dt_DateDebut.Checked
    End Sub

    Private Sub Chb_Dt_DateFin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_Dt_DateFin.CheckedChanged
        Dt_DateFin.Enabled = Chb_Dt_DateFin.Checked
    End Sub

    Private Sub Bt_Enregistrer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Enregistrer.Click
        If Update_Infos_AMC() = True Then
            Me.Close()
        End If
    End Sub

    Private Sub Bt_Fermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Fermer.Click
        Me.Close()
    End Sub

End Class
