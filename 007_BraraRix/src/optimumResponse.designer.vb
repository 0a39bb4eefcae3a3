Imports System
Imports System.Diagnostics
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.ComponentModel
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class optimumResponse
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public transaction As optimumResponseTransaction
  
  '''<remarks/>
  <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
   System.Xml.Serialization.XmlArrayItemAttribute("verre", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
  Public verres() As optimumResponseVerre
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public monture As optimumResponseMonture
  
  Sub New()
    MyBase.New
    Me.transaction = New optimumResponseTransaction
    Me.verres = New optimumResponseVerre(1) {}
    Me.monture = New optimumResponseMonture
  End Sub

  Public Function f_Serialize() As String

    Dim oResponseSerial As XmlSerializer = New XmlSerializer(GetType(optimumResponse))
    Dim fichier As String = BraraRix.Parametre.f_getParam(Parametre.eParam.LORRONIX_Response)
    Using oStream As StreamWriter = New StreamWriter(fichier)
      oResponseSerial.Serialize(oStream, Me)
      oStream.Close()
    End Using
    Return fichier

  End Function

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class optimumResponseTransaction
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public idTransaction As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public patientId As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public patientCommande As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public dateTransaction As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public nomWS As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public status As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public onError As optimumResponseTransactionOnError
  
  Sub New()
    MyBase.New
    Me.onError = New optimumResponseTransactionOnError
  End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class optimumResponseTransactionOnError
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public errorCode As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public errorText As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class optimumResponseVerre
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public code As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public codeEDIFournisseur As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public distanceInterpupillaire As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public distanceLectureVP As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public distanceLectureIntermediaire As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public epaisseurCalculee As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public epaisseurPoint As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public epaisseurReduction As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public sphere As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public cylindre As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public axe As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public [addition] As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public prismePuissance As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public prismeBase As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public boxingA As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public boxingB As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public nez As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public anglePantoscopique As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public angleCourbure As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public DVO As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public demiEcartVP As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public demiEcartVL As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public hauteur As optimumResponseVerreHauteur
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public diametrePhysique As Integer
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public diametreOptique As Integer
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public diametreSpecial As Integer
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public baseSpeciale As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public frameFit As Integer
  
  '''<remarks/>
  <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
   System.Xml.Serialization.XmlArrayItemAttribute("supplement", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
  Public supplements() As optimumResponseVerreSupplement
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute()>  _
  Public oeil As optimumResponseVerreOeil
  
  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()>  _
  Public oeilSpecified As Boolean
  
  Sub New()
    MyBase.New
    Me.hauteur = New optimumResponseVerreHauteur
    Me.supplements = New optimumResponseVerreSupplement(10) {}
  End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class optimumResponseVerreHauteur
  
  '''<remarks/>
  <System.Xml.Serialization.XmlTextAttribute()>  _
  Public value As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute()>  _
  Public position As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()>  _
  Public positionSpecified As Boolean
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class optimumResponseVerreSupplement
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute()>  _
  Public code As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute()>  _
  Public nomSupplement As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class optimumResponseMonture
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute("points", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public points() As optimumResponseMonturePoints
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
  Public quantite As String
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute()>  _
  Public matiere As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class optimumResponseMonturePoints
  
  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute("point", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
  Public point() As optimumResponseMonturePointsPoint
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute()>  _
  Public oeil As optimumResponseMonturePointsOeil
  
  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()>  _
  Public oeilSpecified As Boolean
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class optimumResponseMonturePointsPoint
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute()>  _
  Public angle As Decimal
  
  '''<remarks/>
  <System.Xml.Serialization.XmlAttributeAttribute()>  _
  Public rayon As Decimal
End Class
