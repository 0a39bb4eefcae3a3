' Reads an order from an XML node by matching child element names. Text fields are stored
' directly, typeVision is mapped to the enum, and the same instance is returned.
Imports System.Xml

Public Class iCommande
    Public numCommande As String
    Public dateVisite As Date
    Public numEquipement As String
    Public Enum eTypeVision
        VL = 0
        VP = 1
    End Enum
    Public typeVision As eTypeVision
    Public Function f_traiteNoeud(ByVal xRoot As Xml.XmlNode) As iCommande
        Try
            For Each xChild As XmlNode In xRoot.ChildNodes
                Select Case xChild.Name
                    Case "numCommande"
                        numCommande = xChild.InnerText
                    Case "dateVisite"
                        ' The implicit String-to-Date conversion follows the current culture; text
                        ' it cannot parse throws, is shown by the handler below and stops the
                        ' loop.
                        dateVisite = xChild.InnerText
                    Case "numEquipement"
                        numEquipement = xChild.InnerText
                    Case "typeVision"
                        ' Only the exact strings VL and VP are matched; anything else, for example
                        ' lowercase vp, keeps the previous value, which is VL on a new instance.
                        Select Case xChild.InnerText
                            Case "VL"
                                typeVision = eTypeVision.VL
                            Case "VP"
                                typeVision = eTypeVision.VP
                        End Select
                End Select
            Next
        Catch xerr As Exception
            MsgBox(xerr.Message)
        End Try
        Return Me
    End Function
End Class
