''' <summary>
''' Drives clsRioscoop the way its callers do: VoegPutToe and VoegStrengToe add tab-separated
''' manhole and pipe records, VoegTekstKaderToe adds text frames, and VerwerkRioscoopInput then
''' writes the whole drawing to a temporary DXF file. Teken reads back the ENTITIES section, and
''' TekstOp and NaamLaag pick a single text record by layer or by content, failing unless exactly
''' one matches. The tests fix how label positions, rotations and layers follow from the geometry,
''' and that numbers are read and written with a point whatever the thread's culture.
''' </summary>
Public Class RioscoopTests

    ' A manhole record of 17 tab-separated columns: diameter 2, ground level text 10.25 (height 1.5),
    ' name on layer "Putnaam", marker colours 1 and 5.
    Private Shared Function PutRecord(Naam As String, X As String, Y As String, Optional Type As String = "1") As String
        ' Type defaults to 1; the full-network test passes 999 for one manhole.
        Return String.Join(vbTab, X, Y, "3", "Putten", "2", Type, Naam, "7", "Putnaam", "1.5", "10.25", "7", "Maaiveld", "1.5", "Vulling", "1", "5")
    End Function

    ' A pipe record of 26 tab-separated columns, with its Bob1 and Bob2 texts on layers "Bob1" and "Bob2".
    Private Shared Function StrengRecord(X1 As String, Y1 As String, X2 As String, Y2 As String, Put1 As String, Put2 As String,
                                         Optional Materiaal As String = "PVC", Optional Profiel As String = "1") As String
        ' Each of the three texts, i=2.5, 8.50 and 8.40, is followed by its colour, layer and
        ' height, and the two manhole names close the record.
        Return String.Join(vbTab, X1, Y1, X2, Y2, "1", "Strengen", Materiaal, Profiel, "315", "7", "Materiaal", "1.2",
                           "i=2.5", "7", "Onderlijn", "1", "8.50", "7", "Bob1", "1", "8.40", "7", "Bob2", "1", Put1, Put2)
    End Function

    ''' <summary>
    ''' Writes the drawing to a fresh temporary file and returns only its ENTITIES records.
    ''' </summary>
    Private Shared Function Teken(Rioscoop As clsRioscoop) As List(Of Dictionary(Of String, String))
        Dim Pad = NieuwPad()
        Rioscoop.VerwerkRioscoopInput(Pad)
        Return Sectie(Pad, "ENTITIES")
    End Function

    Private Shared Function TekstOp(Entiteiten As List(Of Dictionary(Of String, String)), Laag As String) As Dictionary(Of String, String)
        Return Entiteiten.Single(Function(r) r("0") = "TEXT" AndAlso r("8") = Laag)
    End Function

    Private Shared Function NaamLaag(Entiteiten As List(Of Dictionary(Of String, String)), Naam As String) As String
        Return Entiteiten.Single(Function(r) r("0") = "TEXT" AndAlso r("1") = Naam)("8")
    End Function

    <Fact>
    Public Sub VoegPutToe_GeeftHetAantalPutten()
        Dim Rioscoop As New clsRioscoop
        ' The return value is the running count of manholes: 1 after the first call, 2 after the
        ' second.
        Assert.Equal(1, Rioscoop.VoegPutToe(PutRecord("P1", "0", "0")))
        Assert.Equal(2, Rioscoop.VoegPutToe(PutRecord("P2", "10", "0")))
    End Sub

    <Fact>
    Public Sub VoegPutToe_MetTeWeinigKolommenGooitEenFout()
        Dim Rioscoop As New clsRioscoop
        ' Four columns instead of 17 make the call throw rather than return a count.
        Assert.ThrowsAny(Of Exception)(Function() Rioscoop.VoegPutToe(String.Join(vbTab, "0", "0", "3", "Putten")))
    End Sub

    <Fact>
    Public Sub KommaCultuur_LeestEnSchrijftDecimalenMetEenPunt()
        Dim Oud = Threading.Thread.CurrentThread.CurrentCulture
        ' nl-NL uses a comma as its decimal separator, so any parsing or formatting that followed
        ' the thread culture would turn up here.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("nl-NL")
        Try
            Dim Rioscoop As New clsRioscoop
            Rioscoop.VoegPutToe(PutRecord("P1", "100.5", "20.25"))
            Rioscoop.VoegTekstKaderToe("a", "b", "c", "d", "e", "f", 12.5, -3.75)
            Dim Entiteiten = Teken(Rioscoop)

            Dim Cirkel = Entiteiten.Single(Function(r) r("0") = "CIRCLE")
            Assert.Equal({"100.5", "20.25"}, {Cirkel("10"), Cirkel("20")})
            Dim Maaiveld = TekstOp(Entiteiten, "Maaiveld")
            ' The ground-level text stands 4 units right of and above the manhole centre: 100.5 +
            ' 4 = 104.5 and 20.25 + 4 = 24.25.
            Assert.Equal({"104.5", "24.25"}, {Maaiveld("10"), Maaiveld("20")})
            Dim Naam = TekstOp(Entiteiten, "Putnaam_1")
            ' The name stands one line higher: 24.25 + 1.25 × 1.5 = 26.125.
            Assert.Equal({"104.5", "26.125"}, {Naam("10"), Naam("20")})
            Dim Insert = Entiteiten.Single(Function(r) r("0") = "INSERT")
            ' The text frame is inserted at the given point, written with a point even under this
            ' culture.
            Assert.Equal({"12.5", "-3.75"}, {Insert("10"), Insert("20")})
        Finally
            ' Restores the culture even when an assertion fails, so later tests on this thread are
            ' unaffected.
            Threading.Thread.CurrentThread.CurrentCulture = Oud
        End Try
    End Sub

    <Fact>
    Public Sub VoegStrengToe_GeeftHetAantalStrengenEnHunMateriaaltekst()
        Dim Rioscoop As New clsRioscoop
        Assert.Equal(1, Rioscoop.VoegStrengToe(StrengRecord("0", "0", "30.2", "40", "A", "B")))
        Dim Entiteiten = Teken(Rioscoop)

        Dim Lijn = Entiteiten.Single(Function(r) r("0") = "LINE")
        Assert.Equal({"Strengen", "0", "0", "30.2", "40"}, {Lijn("8"), Lijn("10"), Lijn("20"), Lijn("11"), Lijn("21")})
        Dim Materiaal = TekstOp(Entiteiten, "Materiaal")
        ' The pipe runs from (0, 0) to (30.2, 40) and is about 50.12 long, so the text reads 50,
        ' the material, %%c and the width 315, and it stands at the midpoint 15.1, 20.
        Assert.Equal({"50 PVC %%c 315", "15.1", "20"}, {Materiaal("1"), Materiaal("10"), Materiaal("20")})
        ' The rotation follows the pipe's angle in degrees: atan(40 / 30.2) is about 52.9.
        Assert.StartsWith("52.9", Materiaal("50"))
    End Sub

    <Fact>
    Public Sub Materiaaltekst_DiametertekenAlleenBijProfiel1EnLeegOnderLengte20()
        Dim Rioscoop As New clsRioscoop
        ' Profile 2 gets no %%c, so the width follows the material directly.
        Rioscoop.VoegStrengToe(StrengRecord("0", "0", "30", "40", "A", "B", "Beton", "2"))
        ' This pipe is √(36 + 64) = 10 long, which is under 20, so its material text is empty.
        Rioscoop.VoegStrengToe(StrengRecord("0", "0", "6", "8", "C", "D"))
        Dim Entiteiten = Teken(Rioscoop)

        Dim Teksten = Entiteiten.Where(Function(r) r("0") = "TEXT" AndAlso r("8") = "Materiaal").Select(Function(r) r("1"))
        ' The texts come out in the order the pipes were added.
        Assert.Equal({"50 Beton 315", ""}, Teksten)
    End Sub

    ' From A at (50, 50) to B: the quadrant shows in the rotation's sign, in the side of A on which
    ' Bob1 stands, and in the quadrants that the labels of A and B avoid.
    <Theory>
    <InlineData(30, 40, 1, "Putnaam_2", "Putnaam_1")>
    <InlineData(-30, 40, -1, "Putnaam_1", "Putnaam_1")>
    <InlineData(-30, -40, 1, "Putnaam_1", "Putnaam_2")>
    <InlineData(30, -40, -1, "Putnaam_1", "Putnaam_1")>
    Public Sub Richting_BepaaltKwadrantRotatieEnLabelzijde(DX As Integer, DY As Integer, RotatieTeken As Integer, LaagA As String, LaagB As String)
        Dim Rioscoop As New clsRioscoop
        Rioscoop.VoegPutToe(PutRecord("A", "50", "50"))
        Rioscoop.VoegPutToe(PutRecord("B", (50 + DX).ToString(), (50 + DY).ToString()))
        Rioscoop.VoegStrengToe(StrengRecord("50", "50", (50 + DX).ToString(), (50 + DY).ToString(), "A", "B"))
        Dim Entiteiten = Teken(Rioscoop)

        Dim Bob1 = TekstOp(Entiteiten, "Bob1")
        ' The rotation is positive when DX and DY share a sign (quadrants 1 and 3) and negative
        ' otherwise.
        Assert.Equal(RotatieTeken, Math.Sign(Val(Bob1("50"))))
        ' Bob1 stands on A's side towards B, so its offset from A has the signs of DX and DY.
        Assert.Equal(Math.Sign(DX), Math.Sign(Val(Bob1("10")) - 50))
        Assert.Equal(Math.Sign(DY), Math.Sign(Val(Bob1("20")) - 50))
        Dim Bob2 = TekstOp(Entiteiten, "Bob2")
        ' Bob2 stands on B's side facing back towards A, so its offset from B has the opposite
        ' signs.
        Assert.Equal(-Math.Sign(DX), Math.Sign(Val(Bob2("10")) - (50 + DX)))
        Assert.Equal(-Math.Sign(DY), Math.Sign(Val(Bob2("20")) - (50 + DY)))
        ' In these rows a name moves to Putnaam_2 only when a pipe from its manhole points into
        ' quadrant 1; for B that happens in the third row, where A lies at (+30, +40) from it.
        Assert.Equal(LaagA, NaamLaag(Entiteiten, "A"))
        Assert.Equal(LaagB, NaamLaag(Entiteiten, "B"))
    End Sub

    <Fact>
    Public Sub Putlabel_BlijftInKwadrant1AlsAlleVierBezetZijn()
        Dim Rioscoop As New clsRioscoop
        Rioscoop.VoegPutToe(PutRecord("M", "0", "0"))
        ' Pipes from M run into all four quadrants, towards manholes N1 to N4 that are never
        ' added.
        Rioscoop.VoegStrengToe(StrengRecord("0", "0", "30", "40", "M", "N1"))
        Rioscoop.VoegStrengToe(StrengRecord("0", "0", "-30", "40", "M", "N2"))
        Rioscoop.VoegStrengToe(StrengRecord("0", "0", "-30", "-40", "M", "N3"))
        Rioscoop.VoegStrengToe(StrengRecord("0", "0", "30", "-40", "M", "N4"))
        Dim Entiteiten = Teken(Rioscoop)

        Dim Label = TekstOp(Entiteiten, "Putnaam_1")
        ' The name stands one line (1.25 x 1.5) above the ground-level text at 4, 4, not beside it.
        Assert.Equal({"M", "4", "5.875"}, {Label("1"), Label("10"), Label("20")})
    End Sub

    <Fact>
    Public Sub VoegTekstKaderToe_GeeftHetAantalTekstkaders()
        Dim Rioscoop As New clsRioscoop
        ' The return value is the running count of text frames.
        Assert.Equal(1, Rioscoop.VoegTekstKaderToe("1", "2", "3", "4", "5", "x", 0, 0))
        Assert.Equal(2, Rioscoop.VoegTekstKaderToe("1", "2", "3", "4", "5", "y", 10, 0))
    End Sub

    <Fact>
    Public Sub VerwerkRioscoopInput_TekentHetHeleNet()
        Dim Rioscoop As New clsRioscoop
        Rioscoop.VoegPutToe(PutRecord("P1", "0", "0"))
        Rioscoop.VoegPutToe(PutRecord("P2", "40", "30"))
        Rioscoop.VoegPutToe(PutRecord("P3", "80", "0", "999"))
        Rioscoop.VoegStrengToe(StrengRecord("0", "0", "40", "30", "P1", "P2"))
        Rioscoop.VoegStrengToe(StrengRecord("40", "30", "80", "0", "P2", "P3"))
        Rioscoop.VoegTekstKaderToe("r1", "r2", "r3", "r4", "r5", "toelichting", 0, 60)
        Dim Pad = NieuwPad()
        Rioscoop.VerwerkRioscoopInput(Pad)

        Dim Entiteiten = Sectie(Pad, "ENTITIES")
        Dim Telling = Function(Soort As String) Entiteiten.Where(Function(r) r("0") = Soort).Count()
        ' Three manholes, two pipes and one frame give 3 circles, 2 lines, 16 traces, and one
        ' INSERT whose six attributes are closed by one SEQEND.
        Assert.Equal({2, 3, 14, 16, 1, 6, 1}, {Telling("LINE"), Telling("CIRCLE"), Telling("TEXT"), Telling("TRACE"), Telling("INSERT"), Telling("ATTRIB"), Telling("SEQEND")})
        ' Only P1 has a pipe leaving into quadrant 1, towards P2 at (40, 30), so only its name
        ' moves to Putnaam_2.
        Assert.Equal({"Putnaam_2", "Putnaam_1", "Putnaam_1"}, {NaamLaag(Entiteiten, "P1"), NaamLaag(Entiteiten, "P2"), NaamLaag(Entiteiten, "P3")})
        ' The frame's six attribute values appear in the order they were passed.
        Assert.Equal({"r1", "r2", "r3", "r4", "r5", "toelichting"},
                     Entiteiten.Where(Function(r) r("0") = "ATTRIB").Select(Function(r) r("1")))
        Assert.All(Entiteiten.Where(Function(r) r("0") = "ATTRIB"), Sub(r) Assert.Equal("Rioscoop_tekstvak_tekst", r("8")))

        ' TABLES declares only the frame's two layers; the layers named in the manhole and pipe
        ' records are not declared.
        Assert.Equal({"Rioscoop_tekstvak", "Rioscoop_tekstvak_tekst"}, Sectie(Pad, "TABLES", "LAYER").Select(Function(r) r("2")))
        Dim Blok = Sectie(Pad, "BLOCKS")
        ' The frame block Tekstvak holds just two lines on the frame layer.
        Assert.Equal({"BLOCK", "LINE", "LINE", "ENDBLK"}, Soorten(Blok))
        Assert.Equal("Tekstvak", Blok(0)("2"))
        Assert.Equal("Rioscoop_tekstvak", Blok(1)("8"))
    End Sub

End Class
