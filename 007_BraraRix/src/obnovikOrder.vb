''' <summary>
''' Holds one lens order as plain data: a header, order options, frame data and an OrderEye for each
''' side. Errors are collected lazily, and isOk reports success only while none have been added.
''' OrderEye groups prescription values, lens codes, prism and decentration data, size options and
''' wearer measurements. convLens pairs lens, color and coat code strings with obnovikRefService
''' objects that are created with each instance.
''' </summary>
Public Class Order
    Public Class hHeader
        Public buyerOrderNumber As String
        Public obnovikCustomerCodeBilling As String
        Public obnovikCustomerCodeShipping As String
        Public endUser As String
        Public remarks As String
    End Class
    Public Class hOption
        Public isHelp As Boolean
        Public isMets As Boolean
    End Class
    Public Class hFrame
        Public frameShapeCode As String
        Public frameShapeSizeA As Integer
        Public frameShapeSizeED As Integer
        Public frameShapeClr As String
    End Class

    Public Header As New hHeader
    Public [option] As New hOption
    Public frame As New hFrame
    ''' <summary>
    ''' The constructor argument sets isRight, so rightEye always carries True and leftEye carries
    ''' False.
    ''' </summary>
    Public rightEye As New OrderEye(True)
    Public leftEye As New OrderEye(False)
    Public errorList As List(Of String)

    ''' <summary>
    ''' The list is created on the first call, so an order that never records an error keeps
    ''' errorList as Nothing.
    ''' </summary>
    Public Sub addError(ByVal [error] As String)
        If errorList Is Nothing Then errorList = New List(Of String)
        errorList.Add([error])
    End Sub

    ''' <summary>
    ''' Returns True only while errorList is Nothing; any added message, even an empty string, makes
    ''' this False.
    ''' </summary>
    Public Function isOk() As Boolean
        Return errorList Is Nothing
    End Function

End Class

Public Class OrderEye
    Public isRight As Boolean
    Public quantity As Integer

    Public Class hPrescription
        Public sphere As Double
        Public cylinder As Double
        Public addition As Double
        Public cylinderAxis As Double
    End Class
    Public Class hLens
        Public lensCode As String
        Public colorCode As String
        Public coatCode As String
    End Class
    Public Class hPrescMore
        Public prims1 As Double
        Public prims1Axe As Integer
        Public prims1Direction As String
        Public prims2 As Double
        Public prims2Axe As Integer
        Public prims2Direction As String
        Public decentration As Double
        Public decentrationAxe As Integer
        Public decentrationDirection As String
    End Class
    Public Class hOption
        Public supplierDiameter As Integer
        Public buyerDiameter As Integer
        Public curveBase As Double
        Public centreThickness As Double
        Public edgeThickness As Double
    End Class

    Public Class hConsumerMeasurement
        Public farPupilDistance As Double
        Public eyePointHeight As Double
        Public minimumEdgeThickness As Double
    End Class

    Public prescription As New hPrescription
    Public lens As New hLens
    ''' <summary>
    ''' Unlike the other groups, this starts as Nothing and must be assigned before its members are
    ''' read.
    ''' </summary>
    Public conv As convLens
    Public prescMore As New hPrescMore
    Public [option] As New hOption
    Public consumerMeasurement As New hConsumerMeasurement

    Public Sub New(ByVal isRight As Boolean)
        Me.isRight = isRight
    End Sub

End Class

Public Class convLens
    Public lensCode As String
    Public colorCode As String
    Public coatCode As String

    ''' <summary>
    ''' These three reference-service objects are created for each convLens instance.
    ''' </summary>
    Public lensXML As New obnovikRefService.ObnovikXMLLensCodes
    Public colorXml As New obnovikRefService.ObnovikXMLColorCodes
    Public coatXML As New obnovikRefService.ObnovikXMLCoatingCodes


End Class
