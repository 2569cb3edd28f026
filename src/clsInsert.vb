''' <summary>
''' Holds Laag, Naam, an X1, Y1 point and an Opties array; the array reference itself is stored, so
''' later caller changes to it show here.
''' </summary>
Public Class clsInsert

    Public Laag As String
    Public Naam As String
    Public X1 As Double
    Public Y1 As Double
    Public Opties As String()

    Public Sub New(ByVal Laag As String, ByVal naam As String, ByVal x1 As Double, ByVal y1 As Double, ByVal Opties As String())
        Me.Laag = Laag
        Me.Naam = naam
        Me.X1 = x1
        Me.Y1 = y1
        Me.Opties = Opties
    End Sub
End Class
