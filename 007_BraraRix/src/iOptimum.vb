' Entry point that loads an XML exchange file, finds its top-level optimum element and sends the
' commande, client and interface children to their own parsers. After all children are read, the
' HOYAILOG interface gets an extra step that adds included supplements to each lens from a local
' Access database. Progress text is raised through evt_traitementEnCours, and evt_endReadDatas is
' raised once parsing and the supplement lookup have finished.
Imports System.Xml
Imports System.Windows.Forms

Public Class iOptimum
    Public Commande As New iCommande
    Public Client As New iClient
    Public Interf As New iInterface
    Public Event evt_traitementEnCours(ByVal Info As String)
    Public Event evt_endReadDatas()


    ''' <summary>
    ''' Returns False with a message box when the file is missing or parsing throws, and True
    ''' otherwise.
    ''' </summary>
    Public Function f_Load(ByVal fichierEchange As String) As Boolean
        Dim xmlRoot As XmlNode
        Dim xmlNd As XmlNode
        Dim xmlDoc As XmlDocument
        Dim Msg As String
        Dim ex As Exception
        RaiseEvent evt_traitementEnCours("Traitement du fichier d'échange")
        Msg = ""
        If Not System.IO.File.Exists(fichierEchange) Then
            Msg = "Le fichier d'échange :" & vbLf & fichierEchange & vbLf & _
            "passé en paramètre n'existe pas." & vbLf & _
            "Merci de vérifier l'existence du fichier d'échange."
            MessageBox.Show(Msg, "Fichier introuvable", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'Recherche le noeud comportant toutes les balises de données
        xmlRoot = Nothing
        xmlDoc = New XmlDocument()
        ' With no resolver, external resources such as DTDs or entities referenced by the file are
        ' not fetched while loading.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(fichierEchange)
        Try
            ' Only the document's direct children are searched. If no optimum element exists,
            ' xmlRoot stays Nothing, the call below throws when it reads ChildNodes, and the Catch
            ' reports the error and returns False.
            For Each xmlNd In xmlDoc.ChildNodes
                If xmlNd.Name = "optimum" Then
                    xmlRoot = xmlNd
                    Exit For
                End If
            Next
            ' The return value is not needed because the parser fills Commande, Client and Interf
            ' on this same object.
            Me.f_traiteNoeud(xmlRoot)
        Catch ex
            MsgBox(ex.Message)
            Return False
        End Try
        Return True
    End Function

    Private Function f_traiteNoeud(ByVal xRoot As XmlNode) As iOptimum
        Dim xmlNODE As XmlNode
        Dim actionCommande As Boolean
        Dim actionClient As Boolean
        Dim actionInterface As Boolean

        For Each xmlNODE In xRoot.ChildNodes
            Select Case xmlNODE.Name
                Case "commande"
                    RaiseEvent evt_traitementEnCours("Traitement du noeud '<commande>'")
                    Me.Commande.f_traiteNoeud(xmlNODE)
                    actionCommande = True

                Case "client"
                    RaiseEvent evt_traitementEnCours("Traitement du noeud '<client>'")
                    Me.Client.f_traiteNoeud(xmlNODE)
                    actionClient = True

                Case "interface"
                    RaiseEvent evt_traitementEnCours("Traitement du noeud '<interface>'")
                    Me.Interf.f_traiteNoeud(xmlNODE)
                    actionInterface = True
            End Select
        Next
        ' This runs after the loop so that both Interf.catVerre and Client.Verres are filled
        ' whatever order the commande, client and interface elements appear in.
        If Me.Interf.iType = iInterface.eTypeInterface.HOYAILOG Then
            f_recupSupplementsInclus()
        End If

        RaiseEvent evt_endReadDatas()
        Return Me
    End Function

    Private Sub f_recupSupplementsInclus()
        Dim CATVERRE As String = Me.Interf.catVerre
        Dim cnx As System.Data.OleDb.OleDbConnection
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim rd As System.Data.OleDb.OleDbDataReader
        Dim i As Integer
        Dim iSQL As String
        Dim aSupp As iVerreSupplement
        Dim Msg As String = ""
        Dim tempCodeCommande As String
        Dim aVerre As iVerre
        ' catVerre, read from the interface PMS block, is the path to the Access database. If the
        ' file is missing, a warning is shown and no supplements are added, but loading still
        ' reports success.
        If Not System.IO.File.Exists(Me.Interf.catVerre) Then
            Msg = "La base de données permettant de récupérer les suppléments inclus  n'est pas à l'emplacement indiqué." + System.Environment.NewLine
            Msg &= "   --> '" & Me.Interf.catVerre & "'" & System.Environment.NewLine
            Msg &= "La transmission des suppléments inclus est obligatoire pour l'interface Obnovik." + System.Environment.NewLine
            Msg &= "La commande de verre sera incomplète."
            MessageBox.Show(Msg, "Base de données CatVerre", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If


        ' Uses the ACE OLE DB provider, so that provider must be installed and the path must point
        ' to an Access file.
        cnx = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & CATVERRE & ";Persist Security Info=False;")
        iSQL = ""
        cnx.Open()
        aVerre = New iVerre
        aSupp = New iVerreSupplement
        i = 0
        tempCodeCommande = ""
        Try
            For Each aVerre In Me.Client.Verres
                ' Supplements go into Client.Verres(i) by eye position (right is 0, left is 1),
                ' not into the loop item. A lens with any other position reuses the index from the
                ' previous lens.
                If aVerre.Position = iVerre.eOeil.Droit Then
                    i = 0
                ElseIf aVerre.Position = iVerre.eOeil.Gauche Then
                    i = 1
                End If
                iSQL = "SELECT AVS.[Code_Supplement], AVS.Type_Supplement " & _
                            "FROM [17_Association_Verre_Supplement] AS AVS " & _
                            "INNER JOIN [11_Verres] AS V ON " & _
                            "(V.[Code_Verre] = AVS.[Code_Verre]) AND (AVS.[Code_Fournisseur] = V.[Code_Fournisseur]) AND (AVS.[Code_Fabricant] = V.[Code_Fabricant]) " & _
                            "AND (AVS.[Code_Optimum] = V.[Code_Optimum]) " & _
                            "WHERE (((V.[Code_Verre])=@codeVerre) AND ((AVS.[Suppl_Inclus])='Y'));"

                cmd = New System.Data.OleDb.OleDbCommand(iSQL, cnx)
                ' OLE DB binds parameters by position, so this single parameter fills the one
                ' placeholder. The lens order code is compared to Code_Verre, and only
                ' associations flagged Suppl_Inclus = 'Y' are returned.
                cmd.Parameters.Add(New System.Data.OleDb.OleDbParameter("@codeVerre", System.Data.OleDb.OleDbType.VarChar)).Value = aVerre.Detail.codeCommande
                rd = cmd.ExecuteReader()
                If rd.HasRows Then
                    While rd.Read
                        aSupp = New iVerreSupplement
                        ' Rows whose supplement code is null are skipped. A returned row becomes
                        ' one new iVerreSupplement holding its code and type.
                        If Not IsDBNull(rd.Item("Code_Supplement")) Then
                            aSupp.codeCommande = rd.Item("Code_Supplement")
                            aSupp.typeSupplement = rd.Item("Type_Supplement")
                            ' If Verres has fewer items than the position index (for example, one
                            ' right lens at index 0 and no index 1), this throws. The Catch then
                            ' stops the remaining lenses.
                            Me.Client.Verres(i).Supplements.Add(aSupp)
                        End If
                    End While
                End If
                rd.Close()
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cnx.Close()
        cnx.Dispose()
        cnx = Nothing
    End Sub
End Class
