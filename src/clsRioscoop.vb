' Collects tab-separated point records (putten), line records (strengen) and text frames through
' COM-visible methods, then draws them all into one DXF file through clsDXF when
' VerwerkRioscoopInput is called. VoegStrengToe does the geometry up front and stores it in each
' streng: length, direction quadrant, text rotation and label offsets. It also records in
' PutKwadranten which quadrant around each end put the line occupies. VerwerkRioscoopInput reads
' that shared list to put each put's labels in a quadrant no line uses, so every streng must be
' added before it runs. The lists are never cleared, so a second call writes everything again.
Imports System.Runtime.InteropServices

''' <summary>
''' Rioscoop-klasse van solriNia, met ondersteuning voor vertalingen van riool-input
''' naar het DXF-formaat. Via het object clsDXF wordt het resultaat opgeslagen.
''' </summary>
<ComClass(clsRioscoop.ClassId, clsRioscoop.InterfaceId, clsRioscoop.EventsId)>
Public Class clsRioscoop
    Inherits clsGlobal

#Region "COM"
    ''' <summary>
    ''' The ComClass attribute registers the class under these three GUIDs and COM clients bind to
    ''' them, so they must stay unchanged once the class is registered.
    ''' </summary>
    Public Const ClassId As String = "3d0bf91e-c2fb-4df5-9393-6e617e6c6031"
    Public Const InterfaceId As String = "b43b3a52-d844-4ec2-b1e2-81d576cc7066"
    Public Const EventsId As String = "41def9a5-d2c1-47a6-995d-b3fb3510a2f6"
#End Region

    ''' <summary>
    ''' Read once when the instance is created. SafeDecimal uses it so that input written with a
    ''' point parses in the current culture; for example "12.5" becomes "12,5" under a Dutch
    ''' culture.
    ''' </summary>
    Private myDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    ''' <summary>
    ''' Holds entries of the form "&lt;put name&gt;_&lt;quadrant&gt;", two for each streng, one per
    ''' end, marking which quadrant around a put a line takes. Duplicates do no harm because the
    ''' list is only queried with Contains.
    ''' </summary>
    Private PutKwadranten As New List(Of String)
    Private Putten As New List(Of objPut)
    Private Strengen As New List(Of objStreng)
    ''' <summary>
    ''' Each entry holds eight strings: five text lines, the explanation, then X and Y as text.
    ''' </summary>
    Private TekstKaders As New List(Of String())


    ''' <summary>
    ''' Vervangt de punt door het decimaalteken van de huidige cultuur en zet de tekst om naar een getal.
    ''' </summary>
    ''' <param name="Input">Het te gebruiken decimaalgetal.</param>
    Private Function SafeDecimal(ByVal Input As String) As Double
        ' The String result is converted implicitly to Double using the current culture, so a
        ' non-numeric or empty input throws an InvalidCastException rather than giving 0.
        Return Input.Replace(".", myDecimal)
    End Function

    ''' <summary>
    ''' Voegt een put toe aan de lijst met putten.
    ''' <param name="TekenPut">De gegevens van de put. Kolommen moeten gescheiden zijn door een Tab-teken.</param>
    ''' <returns>Het aantal te tekenen putten (ruimtelijke records).</returns>
    ''' </summary>
    Public Function VoegPutToe(TekenPut As String) As Integer
        ' Needs at least 17 columns; with fewer, an IndexOutOfRangeException is raised at the
        ' first missing index, and any extra columns are ignored. Every column is trimmed, so
        ' padded input still converts.
        Dim Parts() As String = TekenPut.Split(vbTab)
        For i As Int32 = 0 To Parts.Length - 1
            Parts(i) = Parts(i).Trim()
        Next

        Dim Put As objPut
        ' Columns map by position: 0-1 coordinates, 2-3 circle colour and layer, 4 diameter, 5
        ' type, 6-9 name text, 10-13 Maaiveld text, 14-16 fill. SafeDecimal columns must be
        ' numeric, while Val columns turn non-numeric text into 0. Diameter is an Integer, so a
        ' fractional value is rounded to a whole number on assignment.
        Put.X = SafeDecimal(Parts(0))
        Put.Y = SafeDecimal(Parts(1))
        Put.Kleur = Val(Parts(2))
        Put.Laag = Parts(3)
        Put.Diameter = SafeDecimal(Parts(4))
        Put.Type = Val(Parts(5))
        Put.Naam = Parts(6)
        ' NaamKleur, MaaiveldKleur and both fill colours are Integer fields filled from raw text,
        ' so these columns must hold numeric text or the assignment throws.
        Put.NaamKleur = Parts(7)
        Put.NaamLaag = Parts(8)
        Put.NaamHoogte = SafeDecimal(Parts(9))
        Put.Maaiveld = Parts(10)
        Put.MaaiveldKleur = Parts(11)
        Put.MaaiveldLaag = Parts(12)
        Put.MaaiveldHoogte = SafeDecimal(Parts(13))
        Put.VullingLaag = Parts(14)
        Put.VullingKleur = Parts(15)
        Put.VullingKleur2 = Parts(16)
        Putten.Add(Put)

        ' Returns the count after adding, so the first put returns 1.
        Return Putten.Count
    End Function

    ''' <summary>
    ''' Voegt een tekstkader toe op positie X, Y.
    ''' </summary>
    ''' <remarks>Ondersteunt maar 5 regels aan tekst.</remarks>
    Public Function VoegTekstKaderToe(Regel1 As String, Regel2 As String, Regel3 As String, Regel4 As String,
                Regel5 As String, Toelichting As String, X As Double, Y As Double) As Integer
        ' Indices 0-5 become the six block attributes in VerwerkRioscoopInput, and 6 and 7 are
        ' read back there as Double coordinates.
        Dim Parts(7) As String
        Parts(0) = Regel1
        Parts(1) = Regel2
        Parts(2) = Regel3
        Parts(3) = Regel4
        Parts(4) = Regel5
        Parts(5) = Toelichting
        ' The coordinates are kept as text in the array and converted back to Double when the
        ' frame is inserted.
        Parts(6) = SafeDecimal(X)
        Parts(7) = SafeDecimal(Y)

        TekstKaders.Add(Parts)
        Return TekstKaders.Count
    End Function

    ''' <summary>
    ''' Voegt een streng toe aan de lijst met strengen, en berekent automatisch enkele overige velden.
    ''' <param name="TekenStreng">De gegevens van de streng. Kolommen moeten gescheiden zijn door een Tab-teken.</param>
    ''' <returns>Het aantal te tekenen strengen (ruimtelijke records).</returns>
    ''' </summary>
    Public Function VoegStrengToe(TekenStreng As String) As Integer
        ' Needs at least 26 columns and follows the same trimming and conversion rules as
        ' VoegPutToe.
        Dim Parts() As String = TekenStreng.Split(vbTab)
        For i As Int32 = 0 To Parts.Length - 1
            Parts(i) = Parts(i).Trim()
        Next

        Dim Streng As objStreng
        ' Columns 0-3 are the start and end points, and 24 and 25 are the names of the start and
        ' end put. Those names must match Put.Naam exactly for the quadrant bookkeeping to reach
        ' the put labels.
        Streng.X1 = SafeDecimal(Parts(0))
        Streng.Y1 = SafeDecimal(Parts(1))
        Streng.X2 = SafeDecimal(Parts(2))
        Streng.Y2 = SafeDecimal(Parts(3))
        Streng.LijnKleur = Parts(4)
        Streng.LijnLaag = Parts(5)
        Streng.Materiaal = Parts(6)
        Streng.Profiel = Parts(7)
        Streng.Breedte_Hoogte = Parts(8)
        Streng.MateriaalKleur = Parts(9)
        Streng.MateriaalLaag = Parts(10)
        Streng.MateriaalHoogte = SafeDecimal(Parts(11))
        Streng.OnderLijn = Parts(12)
        Streng.OnderLijnKleur = Parts(13)
        Streng.OnderLijnLaag = Parts(14)
        Streng.OnderLijnHoogte = SafeDecimal(Parts(15))
        Streng.Bob1 = Parts(16)
        Streng.Bob1Kleur = Parts(17)
        Streng.Bob1Laag = Parts(18)
        Streng.Bob1Hoogte = SafeDecimal(Parts(19))
        Streng.Bob2 = Parts(20)
        Streng.Bob2Kleur = Parts(21)
        Streng.Bob2Laag = Parts(22)
        Streng.Bob2Hoogte = SafeDecimal(Parts(23))
        Streng.Put1 = Parts(24)
        Streng.Put2 = Parts(25)

        ' Euclidean length of the line; from (0,0) to (30,40) it is 50.
        Dim Lengte As Double = Math.Abs(Math.Sqrt(Math.Pow(Math.Abs(Streng.X1 - Streng.X2), 2) +
            Math.Pow(Math.Abs(Streng.Y1 - Streng.Y2), 2)))
        ' Format rounds to whole units and the result is stored back as a Double, so 19.6 becomes
        ' 20 and escapes the short-line rule below, while 19.4 becomes 19.
        Streng.LengteStreng = Format(Lengte, "#0")

        ' "%%c" is the DXF text code for the diameter symbol and is used only when Profiel is "1".
        ' With Materiaal "PVC", length 50 and Breedte_Hoogte "315", the label reads "50 PVC %%c
        ' 315". Without Breedte_Hoogte the column text stays as given, without the length.
        Dim Symbool = If(Streng.Profiel = "1", " %%c ", " ")
        If (Streng.Breedte_Hoogte <> "") Then
            Streng.Materiaal = Streng.LengteStreng & " " & Streng.Materiaal & Symbool & Streng.Breedte_Hoogte
        End If
        ' Lines shorter than 20 units get an empty label, whether or not the text was extended
        ' above.
        If (Streng.LengteStreng < 20) Then
            Streng.Materiaal = ""
        End If
        ' Both names must match exactly, so "X6" does not count.
        If (Streng.Put1 = "x6" And Streng.Put2 = "x7") Then
            Streng.IsSchade = True
        Else
            Streng.IsSchade = False
        End If

        ' Equal coordinates count as false, so a vertical line going up falls in quadrant 2 and a
        ' horizontal line going right falls in quadrant 4.
        Streng.VanLinksNaarRechts = Streng.X1 < Streng.X2
        Streng.VanOnderNaarBoven = Streng.Y1 < Streng.Y2

        ' The four conditions cover every combination of the two flags, so exactly one applies and
        ' Kwadrant is always 1 to 4.
        If Streng.VanLinksNaarRechts And Streng.VanOnderNaarBoven Then Streng.Kwadrant = 1
        If Not Streng.VanLinksNaarRechts And Streng.VanOnderNaarBoven Then Streng.Kwadrant = 2
        If Not Streng.VanLinksNaarRechts And Not Streng.VanOnderNaarBoven Then Streng.Kwadrant = 3
        If Streng.VanLinksNaarRechts And Not Streng.VanOnderNaarBoven Then Streng.Kwadrant = 4

        Streng.MiddenX = (Streng.X1 + Streng.X2) / 2
        Streng.MiddenY = (Streng.Y1 + Streng.Y2) / 2

        ' Each case gives a rotation between -90 and 90 degrees, so labels read left to right
        ' whatever the line's direction: quadrants 1 and 3 get a positive angle, 2 and 4 a
        ' negative one. For (0,0) to (30,40), in quadrant 1, atan(40/30) gives 53.13 degrees. A
        ' vertical line divides by zero, which for Double gives Infinity and a rotation of 90 or
        ' -90.
        Select Case Streng.Kwadrant
            Case 1
                Streng.Rotatie = Math.Atan( _
                Math.Abs((Streng.Y2 - Streng.Y1) / (Streng.X2 - Streng.X1)))
                Streng.Rotatie = Streng.Rotatie / Math.PI * 180
                ' Since sin(90 - r) equals cos r, the Boven pair is a 1.5-unit step along the line
                ' and the Onder pair is a step across it of a quarter of OnderLijnHoogte. At 53.13
                ' degrees ExtraXBoven is 0.9 and ExtraYBoven is 1.2; with OnderLijnHoogte 2,
                ' ExtraXOnder is 0.4 and ExtraYOnder is 0.3. VerwerkRioscoopInput adds the signs
                ' for each quadrant.
                Streng.ExtraYBoven = Math.Abs(Math.Sin((Streng.Rotatie * Math.PI / 180)) * 1.5)
                Streng.ExtraXBoven = Math.Abs(Math.Sin(((90 - Streng.Rotatie) * Math.PI / 180)) * 1.5)
                Streng.ExtraXOnder = Math.Abs(Math.Sin((Streng.Rotatie * Math.PI / 180)) * 0.25 * Streng.OnderLijnHoogte)
                Streng.ExtraYOnder = Math.Abs(Math.Sin(((90 - Streng.Rotatie) * Math.PI / 180)) * (0.25 * Streng.OnderLijnHoogte))
                ' A line going up and right leaves its start put through quadrant 1 and enters its
                ' end put from quadrant 3. These entries let VerwerkRioscoopInput keep the put
                ' labels clear of the line.
                PutKwadranten.Add(Streng.Put1 & "_1")
                PutKwadranten.Add(Streng.Put2 & "_3")
            Case 2
                ' The angle is negated so that the text, read left to right, runs from the end
                ' point back toward the start.
                Streng.Rotatie = -1 * Math.Atan( _
                Math.Abs((Streng.Y2 - Streng.Y1) / (Streng.X1 - Streng.X2)))
                Streng.Rotatie = Streng.Rotatie / Math.PI * 180
                Streng.ExtraYBoven = Math.Abs(Math.Sin((Streng.Rotatie * Math.PI / 180)) * 1.5)
                Streng.ExtraXBoven = Math.Abs(Math.Sin(((90 - Streng.Rotatie) * Math.PI / 180)) * 1.5)
                Streng.ExtraXOnder = Math.Abs(Math.Sin((Streng.Rotatie * Math.PI / 180)) * 0.25 * Streng.OnderLijnHoogte)
                Streng.ExtraYOnder = Math.Abs(Math.Sin(((90 - Streng.Rotatie) * Math.PI / 180)) * (0.25 * Streng.OnderLijnHoogte))
                PutKwadranten.Add(Streng.Put1 & "_2")
                PutKwadranten.Add(Streng.Put2 & "_4")
            Case 3
                ' The angle is positive here because the line runs down and left, so the text
                ' reads from the end point back to the start.
                Streng.Rotatie = Math.Atan( _
                Math.Abs((Streng.Y1 - Streng.Y2) / (Streng.X1 - Streng.X2)))
                Streng.Rotatie = Streng.Rotatie / Math.PI * 180
                Streng.ExtraYBoven = Math.Abs(Math.Sin((Streng.Rotatie * Math.PI / 180)) * 1.5)
                Streng.ExtraXBoven = Math.Abs(Math.Sin(((90 - Streng.Rotatie) * Math.PI / 180)) * 1.5)
                Streng.ExtraXOnder = Math.Abs(Math.Sin((Streng.Rotatie * Math.PI / 180)) * 0.25 * Streng.OnderLijnHoogte)
                Streng.ExtraYOnder = Math.Abs(Math.Sin(((90 - Streng.Rotatie) * Math.PI / 180)) * (0.25 * Streng.OnderLijnHoogte))
                PutKwadranten.Add(Streng.Put1 & "_3")
                PutKwadranten.Add(Streng.Put2 & "_1")
            Case 4
                ' The angle is negated as in quadrant 2, so the text reads left to right, from the
                ' start point toward the end.
                Streng.Rotatie = -1 * Math.Atan( _
                Math.Abs((Streng.Y1 - Streng.Y2) / (Streng.X2 - Streng.X1)))
                Streng.Rotatie = Streng.Rotatie / Math.PI * 180
                Streng.ExtraYBoven = Math.Abs(Math.Sin((Streng.Rotatie * Math.PI / 180)) * 1.5)
                Streng.ExtraXBoven = Math.Abs(Math.Sin(((90 - Streng.Rotatie) * Math.PI / 180)) * 1.5)
                Streng.ExtraXOnder = Math.Abs(Math.Sin((Streng.Rotatie * Math.PI / 180)) * 0.25 * Streng.OnderLijnHoogte)
                Streng.ExtraYOnder = Math.Abs(Math.Sin(((90 - Streng.Rotatie) * Math.PI / 180)) * (0.25 * Streng.OnderLijnHoogte))
                PutKwadranten.Add(Streng.Put1 & "_4")
                PutKwadranten.Add(Streng.Put2 & "_2")
        End Select


        Strengen.Add(Streng)

        Return Strengen.Count
    End Function


    ''' <summary>
    ''' Holds one put as parsed by VoegPutToe; a Type of 999 adds a hatch fill when the put is
    ''' drawn.
    ''' </summary>
    Private Structure objPut
        Public X As Double
        Public Y As Double
        Public Kleur As Integer
        Public Laag As String
        Public Diameter As Integer
        Public Type As Integer
        Public Naam As String
        Public NaamKleur As Integer
        Public NaamLaag As String
        Public NaamHoogte As Double
        Public Maaiveld As String
        Public MaaiveldKleur As Integer
        Public MaaiveldLaag As String
        Public MaaiveldHoogte As Double
        Public VullingLaag As String
        Public VullingKleur As Integer
        Public VullingKleur2 As Integer
    End Structure
    ''' <summary>
    ''' Holds one streng: the parsed columns plus the values VoegStrengToe derives from them
    ''' (length, quadrant, midpoint, rotation and label offsets).
    ''' </summary>
    Private Structure objStreng
        Public X1 As Double
        Public Y1 As Double
        Public X2 As Double
        Public Y2 As Double
        Public LijnKleur As Integer
        Public LijnLaag As String
        Public Profiel As String
        Public Breedte_Hoogte As String
        Public Materiaal As String
        Public MateriaalKleur As Integer
        Public MateriaalLaag As String
        Public MateriaalHoogte As Double
        Public OnderLijn As String
        Public OnderLijnKleur As Integer
        Public OnderLijnLaag As String
        Public OnderLijnHoogte As Double
        Public Bob1 As String
        Public Bob1Kleur As Integer
        Public Bob1Laag As String
        Public Bob1Hoogte As Double
        Public Bob2 As String
        Public Bob2Kleur As Integer
        Public Bob2Laag As String
        Public Bob2Hoogte As Double
        Public Put1 As String
        Public Put2 As String
        Public LengteStreng As Double
        Public IsSchade As Boolean
        Public VanLinksNaarRechts As Boolean
        Public VanOnderNaarBoven As Boolean
        Public Kwadrant As Integer
        Public MiddenX As Double
        Public MiddenY As Double
        Public Rotatie As Double
        Public ExtraXBoven As Double
        Public ExtraYBoven As Double
        Public ExtraXOnder As Double
        Public ExtraYOnder As Double
    End Structure


    ''' <summary>
    ''' Writes all collected data to Bestandsnaam in one pass: strengen with their labels first,
    ''' then putten with circles and labels, then the Tekstvak block and one insert for each text
    ''' frame. A new clsDXF is created on each call, but the collected lists carry over between
    ''' calls.
    ''' </summary>
    Public Sub VerwerkRioscoopInput(Bestandsnaam As String)
        Dim RD As New clsDXF

        For Each Streng In Strengen
            RD.VoegLijnToe(Streng.LijnLaag, Streng.X1, Streng.Y1, Streng.X2, Streng.Y2, Streng.LijnKleur)
            Select Case Streng.Kwadrant
                Case 1
                    ' A label is skipped when it is blank after trimming. In quadrant 1, Bob1
                    ' starts 1.5 units inward from the start point and Bob2 ends 1.5 units inward
                    ' from the end point, both bottom-justified above the line. For a line from
                    ' (0,0) at 53.13 degrees, Bob1 is anchored at (0.9, 1.2).
                    If Trim(Streng.Bob1) <> "" Then
                        RD.VoegTekstToe(Streng.Bob1Laag, Streng.Bob1,
                                        Streng.X1 + Streng.ExtraXBoven,
                                        Streng.Y1 + Streng.ExtraYBoven,
                                        Streng.Bob1Hoogte, Streng.Rotatie,
                                        HorizontalJustification.left, VerticalJustification.bottom, Streng.Bob1Kleur)
                    End If
                    If Trim(Streng.Bob2) <> "" Then
                        RD.VoegTekstToe(Streng.Bob2Laag, Streng.Bob2,
                                        Streng.X2 - Streng.ExtraXBoven,
                                        Streng.Y2 - Streng.ExtraYBoven,
                                        Streng.Bob2Hoogte, Streng.Rotatie,
                                        HorizontalJustification.right, VerticalJustification.bottom, Streng.Bob2Kleur)
                    End If
                    ' Anchored at the midpoint, shifted across the line by the Onder step, and
                    ' top-justified so the text hangs below the line. With offsets 0.4 and 0.3, a
                    ' midpoint of (15,20) gives the anchor (15.4, 19.7).
                    If Trim(Streng.OnderLijn) <> "" Then
                        RD.VoegTekstToe(Streng.OnderLijnLaag, Streng.OnderLijn,
                                        Streng.MiddenX + Streng.ExtraXOnder,
                                        Streng.MiddenY - Streng.ExtraYOnder,
                                        Streng.OnderLijnHoogte, Streng.Rotatie,
                                        HorizontalJustification.center, VerticalJustification.top, Streng.OnderLijnKleur)
                    End If

                ' Mirrors quadrant 1: the start point lies on the right, so Bob1 is
                ' right-justified and steps left and up toward the end point, while Bob2 steps
                ' right and down.
                Case 2
                    If Trim(Streng.Bob1) <> "" Then
                        RD.VoegTekstToe(Streng.Bob1Laag, Streng.Bob1,
                                        Streng.X1 - Streng.ExtraXBoven,
                                        Streng.Y1 + Streng.ExtraYBoven,
                                        Streng.Bob1Hoogte, Streng.Rotatie,
                                        HorizontalJustification.right, VerticalJustification.bottom, Streng.Bob1Kleur)
                    End If
                    If Trim(Streng.Bob2) <> "" Then
                        RD.VoegTekstToe(Streng.Bob2Laag, Streng.Bob2,
                                        Streng.X2 + Streng.ExtraXBoven,
                                        Streng.Y2 - Streng.ExtraYBoven,
                                        Streng.Bob2Hoogte, Streng.Rotatie,
                                        HorizontalJustification.left, VerticalJustification.bottom, Streng.Bob2Kleur)
                    End If
                    If Trim(Streng.OnderLijn) <> "" Then
                        RD.VoegTekstToe(Streng.OnderLijnLaag, Streng.OnderLijn,
                                        Streng.MiddenX - Streng.ExtraXOnder,
                                        Streng.MiddenY - Streng.ExtraYOnder,
                                        Streng.OnderLijnHoogte, Streng.Rotatie,
                                        HorizontalJustification.center, VerticalJustification.top, Streng.OnderLijnKleur)
                    End If

                ' The text reads from the end point to the start point here, so Bob1 is
                ' right-justified at the start and Bob2 left-justified at the end, each stepped
                ' inward along the line.
                Case 3
                    If Trim(Streng.Bob1) <> "" Then
                        RD.VoegTekstToe(Streng.Bob1Laag, Streng.Bob1,
                                        Streng.X1 - Streng.ExtraXBoven,
                                        Streng.Y1 - Streng.ExtraYBoven,
                                        Streng.Bob1Hoogte, Streng.Rotatie,
                                        HorizontalJustification.right, VerticalJustification.bottom, Streng.Bob1Kleur)
                    End If
                    If Trim(Streng.Bob2) <> "" Then
                        RD.VoegTekstToe(Streng.Bob2Laag, Streng.Bob2,
                                        Streng.X2 + Streng.ExtraXBoven,
                                        Streng.Y2 + Streng.ExtraYBoven,
                                        Streng.Bob2Hoogte, Streng.Rotatie,
                                        HorizontalJustification.left, VerticalJustification.bottom, Streng.Bob2Kleur)
                    End If
                    If Trim(Streng.OnderLijn) <> "" Then
                        RD.VoegTekstToe(Streng.OnderLijnLaag, Streng.OnderLijn,
                                        Streng.MiddenX + Streng.ExtraXOnder,
                                        Streng.MiddenY - Streng.ExtraYOnder,
                                        Streng.OnderLijnHoogte, Streng.Rotatie,
                                        HorizontalJustification.center, VerticalJustification.top, Streng.OnderLijnKleur)
                    End If
                ' Like quadrant 1 with the vertical steps reversed, since the line runs down from
                ' the start point.
                Case 4
                    If Trim(Streng.Bob1) <> "" Then
                        RD.VoegTekstToe(Streng.Bob1Laag, Streng.Bob1,
                                        Streng.X1 + Streng.ExtraXBoven,
                                        Streng.Y1 - Streng.ExtraYBoven,
                                        Streng.Bob1Hoogte, Streng.Rotatie,
                                        HorizontalJustification.left, VerticalJustification.bottom, Streng.Bob1Kleur)
                    End If
                    If Trim(Streng.Bob2) <> "" Then
                        RD.VoegTekstToe(Streng.Bob2Laag, Streng.Bob2,
                                        Streng.X2 - Streng.ExtraXBoven,
                                        Streng.Y2 + Streng.ExtraYBoven,
                                        Streng.Bob2Hoogte, Streng.Rotatie,
                                        HorizontalJustification.right, VerticalJustification.bottom, Streng.Bob2Kleur)
                    End If
                    If Trim(Streng.OnderLijn) <> "" Then
                        RD.VoegTekstToe(Streng.OnderLijnLaag, Streng.OnderLijn,
                                        Streng.MiddenX - Streng.ExtraXOnder,
                                        Streng.MiddenY - Streng.ExtraYOnder,
                                        Streng.OnderLijnHoogte, Streng.Rotatie,
                                        HorizontalJustification.center, VerticalJustification.top, Streng.OnderLijnKleur)
                    End If
            End Select

            ' Added for every streng with no blank check, so lines shorter than 20 pass an empty
            ' text. Bottom-justified at the midpoint, it sits above the line, while the OnderLijn
            ' text hangs below.
            RD.VoegTekstToe(Streng.MateriaalLaag, Streng.Materiaal,
                            Streng.MiddenX, Streng.MiddenY,
                            Streng.MateriaalHoogte, Streng.Rotatie,
                            HorizontalJustification.center, VerticalJustification.bottom, Streng.MateriaalKleur)
        Next

        Dim PutKwadrant As Integer
        For Each Put In Putten
            ' Tries quadrants 1 to 4 and takes the first one that no streng ending at this put
            ' occupies; when all four are taken, the default of 1 stays. A put with lines in
            ' quadrants 1 and 3 gets quadrant 2.
            PutKwadrant = 1
            If Not PutKwadranten.Contains(Put.Naam & "_1") Then
                PutKwadrant = 1
            ElseIf Not PutKwadranten.Contains(Put.Naam & "_2") Then
                PutKwadrant = 2
            ElseIf Not PutKwadranten.Contains(Put.Naam & "_3") Then
                PutKwadrant = 3
            ElseIf Not PutKwadranten.Contains(Put.Naam & "_4") Then
                PutKwadrant = 4
            End If
            Dim IdxX, IdxY As Double
            Dim TxtPositieX, TxtPositieY As Integer
            Select Case PutKwadrant
                Case 1
                    ' The label anchor sits two diameters away diagonally in the chosen quadrant,
                    ' justified so the text grows away from the put. A put at (100,200) with
                    ' diameter 1 in quadrant 2 gets the anchor (98,202), right- and
                    ' bottom-justified.
                    IdxX = Put.X + Val(Put.Diameter) * 2
                    IdxY = Put.Y + Val(Put.Diameter) * 2
                    TxtPositieX = HorizontalJustification.left
                    TxtPositieY = VerticalJustification.bottom
                Case 2
                    IdxX = Put.X - Val(Put.Diameter) * 2
                    IdxY = Put.Y + Val(Put.Diameter) * 2
                    TxtPositieX = HorizontalJustification.right
                    TxtPositieY = VerticalJustification.bottom
                Case 3
                    IdxX = Put.X - Val(Put.Diameter) * 2
                    IdxY = Put.Y - Val(Put.Diameter) * 2
                    TxtPositieX = HorizontalJustification.right
                    TxtPositieY = VerticalJustification.top
                Case 4
                    IdxX = Put.X + Val(Put.Diameter) * 2
                    IdxY = Put.Y - Val(Put.Diameter) * 2
                    TxtPositieX = HorizontalJustification.left
                    TxtPositieY = VerticalJustification.top
            End Select

            ' Only type 999 gets a hatch fill, added before the outline circle and using the two
            ' fill colours.
            If Put.Type = 999 Then
                RD.VoegHatchToe(Put.Laag,
                                        Put.X, Put.Y,
                                        Put.Diameter,
                                        Put.VullingKleur, Put.VullingKleur2)
            End If
            RD.VoegCirkelToe(Put.Laag,
                                        Put.X, Put.Y,
                                        Put.Diameter,
                                        Put.Kleur)


            ' The Maaiveld text is horizontal (rotation 0) and left out when empty; unlike the
            ' streng labels, it is not trimmed first.
            If Put.Maaiveld <> "" Then
                RD.VoegTekstToe(Put.MaaiveldLaag, Put.Maaiveld,
                                IdxX, IdxY,
                                Put.MaaiveldHoogte, 0,
                                TxtPositieX, TxtPositieY, Put.MaaiveldKleur)
            End If

            If Put.Naam <> "" Then
                ' The name goes on a layer suffixed with its quadrant, for example "<NaamLaag>_2".
                ' It shares the ground-level anchor's X and sits one line above it, 1.25 times
                ' MaaiveldHoogte higher, which is 2.5 for a height of 2.
                RD.VoegTekstToe(Put.NaamLaag & "_" & PutKwadrant, Put.Naam,
                                IdxX, IdxY + (Put.MaaiveldHoogte * 1.25),
                                Put.NaamHoogte, 0,
                                TxtPositieX, TxtPositieY, Put.NaamKleur)
            End If

        Next


        ' Defines the block once per file: two vertical lines at x 0 and -0.2 running from y -1 to
        ' -17, and six attributes stepping down 3 units from y -3, the last two units lower at
        ' half the text height. Colour 256 is the DXF by-layer colour, so these parts take colour
        ' 7 from their layers.
        RD.VoegBlockToe("Tekstvak")
        RD.VoegLaagToe("Rioscoop_tekstvak", 7)
        RD.VoegLaagToe("Rioscoop_tekstvak_tekst", 7)
        RD.VoegLijnToeAanBlok("Rioscoop_tekstvak", 0, -1, 0, -17, 256, "Tekstvak")
        RD.VoegLijnToeAanBlok("Rioscoop_tekstvak", -0.2, -1, -0.2, -17, 256, "Tekstvak")
        RD.VoegBlockAttributeToe("Tekstvak", "toelichting0", "Rioscoop_tekstvak_tekst", 1, -3, 2, 0, HorizontalJustification.left, VerticalJustification.baseline, 256)
        RD.VoegBlockAttributeToe("Tekstvak", "toelichting1", "Rioscoop_tekstvak_tekst", 1, -6, 2, 0, HorizontalJustification.left, VerticalJustification.baseline, 256)
        RD.VoegBlockAttributeToe("Tekstvak", "toelichting2", "Rioscoop_tekstvak_tekst", 1, -9, 2, 0, HorizontalJustification.left, VerticalJustification.baseline, 256)
        RD.VoegBlockAttributeToe("Tekstvak", "toelichting3", "Rioscoop_tekstvak_tekst", 1, -12, 2, 0, HorizontalJustification.left, VerticalJustification.baseline, 256)
        RD.VoegBlockAttributeToe("Tekstvak", "toelichting4", "Rioscoop_tekstvak_tekst", 1, -15, 2, 0, HorizontalJustification.left, VerticalJustification.baseline, 256)
        RD.VoegBlockAttributeToe("Tekstvak", "toelichting5", "Rioscoop_tekstvak_tekst", 1, -17, 1, 0, HorizontalJustification.left, VerticalJustification.baseline, 256)

        ' Each frame inserts the block at its stored X and Y on layer Rioscoop_tekstvak. The five
        ' lines and the explanation are passed in the order of the attributes toelichting0 to
        ' toelichting5, so the explanation gets the smaller text.
        For Each TekstKader In TekstKaders
            Dim X As Double = TekstKader(6)
            Dim Y As Double = TekstKader(7)
            Dim TextArr(5) As String
            For i As Integer = 0 To 5
                TextArr(i) = TekstKader(i)
            Next i
            RD.VoegInsertToe("Rioscoop_tekstvak", "Tekstvak", X, Y, TextArr)
        Next

        ' Bestandsnaam is used only here, after every entity has been added to RD.
        RD.Schrijfweg(Bestandsnaam)
    End Sub

End Class
