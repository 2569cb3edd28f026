''' <summary>
''' Pairs a Naam string with an Integer Kleur, both set by the constructor.
''' </summary>
Public Class clsLaag

    Public Naam As String
    Public Kleur As Integer

    Public Sub New(ByVal Naam As String, ByVal Kleur As Integer)
        Me.Naam = Naam
        Me.Kleur = Kleur
    End Sub
End Class
