''' <summary>
''' Holds one public Naam string, which the constructor assigns directly.
''' </summary>
Public Class clsBlock

    Public Naam As String

    Public Sub New(ByVal Naam As String)

        Me.Naam = Naam
    End Sub

End Class
