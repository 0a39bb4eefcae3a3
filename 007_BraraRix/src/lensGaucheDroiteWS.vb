' Holds one left and one right ObnovikXMLLensCodes together, so both lenses of a pair can be
' passed around as a single object.
Imports BraraRix.obnovikRefService

Public Class lensGaucheDroiteWS
    Public lensG As ObnovikXMLLensCodes
    Public lensD As ObnovikXMLLensCodes

    Public Sub New(ByVal VerreGauche As ObnovikXMLLensCodes, ByVal VerreDroit As ObnovikXMLLensCodes)
        lensG = VerreGauche
        lensD = VerreDroit
    End Sub

    ''' <summary>
    ''' Gives each side its own new instance, so neither field starts as Nothing.
    ''' </summary>
    Public Sub New()
        lensG = New ObnovikXMLLensCodes
        lensD = New ObnovikXMLLensCodes
    End Sub
End Class
