''' <summary>
''' Holds a Laag string, an X1, Y1 point, a Double Diameter and an Integer Kleur, each assigned
''' unchanged from the constructor.
''' </summary>
Public Class clsCirkel

    Public Laag As String
    Public X1 As Double
    Public Y1 As Double

    Public Diameter As Double

    Public Kleur As Integer

    Public Sub New(ByVal Laag As String, ByVal x1 As Double, ByVal y1 As Double, ByVal Diameter As Double, ByVal Kleur As Integer)
        Me.Laag = Laag
        Me.X1 = x1
        Me.Y1 = y1
        Me.Diameter = Diameter
        Me.Kleur = Kleur
    End Sub
End Class
