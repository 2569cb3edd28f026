''' <summary>
''' Holds a Laag string, two points X1, Y1 and X2, Y2, and an Integer Kleur, each assigned unchanged
''' from the constructor's matching arguments.
''' </summary>
Public Class clsLijn

    Public Laag As String
    Public X1 As Double
    Public Y1 As Double
    Public X2 As Double
    Public Y2 As Double

    Public Kleur As Integer

    Public Sub New(ByVal Laag As String, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal Kleur As Integer)
        Me.Laag = Laag
        Me.X1 = x1
        Me.X2 = x2
        Me.Y1 = y1
        Me.Y2 = y2
        Me.Kleur = Kleur
    End Sub
End Class
