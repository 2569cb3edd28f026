''' <summary>
''' Holds one four-cornered shape: a layer name, four X/Y corner points and an integer colour, set
''' by the constructor into public fields.
''' </summary>
Public Class clsSolid

    Public Laag As String
    Public X1 As Double
    Public Y1 As Double
    Public X2 As Double
    Public Y2 As Double
    Public X3 As Double
    Public Y3 As Double
    Public X4 As Double
    Public Y4 As Double

    Public Kleur As Integer

    ''' <summary>
    ''' Corners keep the order of the arguments, and nothing is validated or reordered.
    ''' </summary>
    Public Sub New(ByVal Laag As String, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double, ByVal Kleur As Integer)
        Me.Laag = Laag
        Me.X1 = x1
        Me.Y1 = y1
        Me.X2 = x2
        Me.Y2 = y2
        Me.X3 = x3
        Me.Y3 = y3
        Me.X4 = x4
        Me.Y4 = y4
        Me.Kleur = Kleur
    End Sub
End Class
