''' <summary>
''' Reads a coating node's coatingType attribute and the inner text of its first child, shows a
''' message instead of throwing on any failure, and returns itself.
''' </summary>
Public Class b2bCoating
    Friend coatingType As String = ""
    Friend code As String = ""

    Friend Function f_getObject(ByVal xRoot As Xml.XmlNode) As b2bCoating
        Try
            coatingType = xRoot.Attributes.Item("coatingType").InnerText
            code = xRoot.ChildNodes(0).InnerText
        Catch ex As Exception
            MsgBox("erreur de traitement sur coatingType")
        End Try
        Return Me
    End Function
End Class
