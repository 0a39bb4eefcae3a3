<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class listeSituationsActives
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(listeSituationsActives))
        Me.Lb_ListSituations = New System.Windows.Forms.ListView()
        Me.no_Situation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Raison_Sociale = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Identifiant_Facturation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Cle_Facturation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Id_ForeignKey = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Lb_ListSituations
        '
        Me.Lb_ListSituations.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.Lb_ListSituations.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.no_Situation, Me.Raison_Sociale, Me.Identifiant_Facturation, Me.Cle_Facturation, Me.Id_ForeignKey})
        Me.Lb_ListSituations.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_ListSituations.FullRowSelect = True
        Me.Lb_ListSituations.GridLines = True
        Me.Lb_ListSituations.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.Lb_ListSituations.Location = New System.Drawing.Point(10, 22)
        Me.Lb_ListSituations.MultiSelect = False
        Me.Lb_ListSituations.Name = "Lb_ListSituations"
        Me.Lb_ListSituations.Size = New System.Drawing.Size(527, 118)
        Me.Lb_ListSituations.TabIndex = 3
        Me.Lb_ListSituations.UseCompatibleStateImageBehavior = False
        Me.Lb_ListSituations.View = System.Windows.Forms.View.Details
        '
        'no_Situation
        '
        Me.no_Situation.Text = "N° Situation"
        Me.no_Situation.Width = 76
        '
        'Raison_Sociale
        '
        Me.Raison_Sociale.Text = "RaisonSociale"
        '
        'Identifiant_Facturation
        '
        Me.Identifiant_Facturation.Text = "N° Facturation"
        '
        'Cle_Facturation
        '
        Me.Cle_Facturation.Text = "Clé"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(238, 184)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Sélectionner"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'listeSituationsActives
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 219)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Lb_ListSituations)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "listeSituationsActives"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Liste des Situations Actives"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Lb_ListSituations As System.Windows.Forms.ListView
    Friend WithEvents no_Situation As System.Windows.Forms.ColumnHeader
    Friend WithEvents Raison_Sociale As System.Windows.Forms.ColumnHeader
    Friend WithEvents Identifiant_Facturation As System.Windows.Forms.ColumnHeader
    Friend WithEvents Cle_Facturation As System.Windows.Forms.ColumnHeader
    Friend WithEvents Id_ForeignKey As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
