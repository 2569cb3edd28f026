''' <summary>
''' Holds a Laag string, X and Y Doubles, and three Integers: Diameter, Kleur and Kleur2. Unlike
''' clsCirkel, Diameter here is Integer, so it holds only whole numbers.
''' </summary>
Public Class clsHatch

    Public Laag As String
    Public X As Double
    Public Y As Double
    Public Diameter As Integer
    Public Kleur As Integer
    Public Kleur2 As Integer

    Public Sub New(ByVal Laag As String, ByVal X As Double, ByVal Y As Double, ByVal Diameter As Integer, ByVal Kleur As Integer, ByVal Kleur2 As Integer)
        Me.Laag = Laag
        Me.X = X
        Me.Y = Y
        Me.Diameter = Diameter
        Me.Kleur = Kleur
        Me.Kleur2 = Kleur2
    End Sub
End Class
