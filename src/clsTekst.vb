''' <summary>
''' Holds one text label: its layer, string, insertion point, height, rotation, horizontal and
''' vertical alignment from clsGlobal, and an integer colour, all copied unchanged by the
''' constructor into public fields.
''' </summary>
Public Class clsTekst

    Public Laag As String
    Public Tekst As String
    Public X As Double
    Public Y As Double
    Public Hoogte As Double
    Public Rotatie As Double
    Public HorizontaleUitlijning As clsGlobal.HorizontalJustification
    Public VerticaleUitlijning As clsGlobal.VerticalJustification

    Public Kleur As Integer

    ''' <summary>
    ''' Arguments are stored as given, without range or null checks, so callers must supply valid
    ''' values.
    ''' </summary>
    Public Sub New(ByVal Laag As String, ByVal Tekst As String, ByVal X As Double, ByVal Y As Double, ByVal Hoogte As Double, ByVal Rotatie As Double, ByVal HorizontaleUitlijning As clsGlobal.HorizontalJustification, ByVal VerticaleUitlijning As clsGlobal.VerticalJustification, ByVal Kleur As Integer)
        Me.Laag = Laag
        Me.Tekst = Tekst
        Me.X = X
        Me.Y = Y
        Me.Hoogte = Hoogte
        Me.Rotatie = Rotatie
        Me.HorizontaleUitlijning = HorizontaleUitlijning
        Me.VerticaleUitlijning = VerticaleUitlijning
        Me.Kleur = Kleur
    End Sub
End Class
