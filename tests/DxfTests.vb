''' <summary>
''' Checks clsDXF by adding entities, layers and blocks, writing a file with Schrijfweg, and reading
''' it back as group-code records through the Dxf helper module. Each test writes to its own
''' temporary path, so the tests share no file. The asserts compare raw value strings, so the exact
''' text of each number, such as "5" rather than "5.0", is part of what is checked.
''' </summary>
Public Class DxfTests

    <Fact>
    Public Sub Schrijfweg_OpentEnSluitElkeSectieEenmaalEnEindigtMetEOF()
        Dim DXF As New clsDXF
        DXF.VoegLijnToe("L", 0, 0, 1, 1, 7)
        Dim Pad = NieuwPad()
        ' Schrijfweg reports success with an empty string; on failure it returns a message instead
        ' of throwing.
        Assert.Equal("", DXF.Schrijfweg(Pad))

        Dim Namen As New List(Of String)
        Dim Open As Boolean = False
        For Each r In Records(Pad)
            ' Open tracks nesting: a SECTION while another is open, or an ENDSEC with none open,
            ' fails the test, so sections must follow one another and never nest.
            If r("0") = "SECTION" Then Assert.False(Open) : Open = True : Namen.Add(r("2"))
            If r("0") = "ENDSEC" Then Assert.True(Open) : Open = False
        Next
        Assert.False(Open)
        ' A single line is enough for all four sections to be written, always in this order.
        Assert.Equal({"HEADER", "TABLES", "BLOCKS", "ENTITIES"}, Namen)
        Assert.Equal("EOF", Records(Pad).Last()("0"))
    End Sub

    <Fact>
    Public Sub Schrijfweg_GeeftDeFoutmeldingTerugOfNietsBijEenLegeNaam()
        Dim DXF As New clsDXF
        ' The file lies inside a GUID-named folder that does not exist, so creating it must fail.
        Dim Pad = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString(), "x.dxf")
        Dim Melding = DXF.Schrijfweg(Pad)
        Assert.NotEqual("", Melding)
        Assert.False(IO.File.Exists(Pad))
        ' An empty path counts as nothing to write and gives an empty string, not a message.
        Assert.Equal("", DXF.Schrijfweg(""))
    End Sub

    <Fact>
    Public Sub LosseEntiteiten_WordenPerSoortGeschreven()
        Dim DXF As New clsDXF
        DXF.VoegHatchToe("H", 0, 0, 10, 1, 5)
        DXF.VoegSolidToe("S", 0, 0, 4, 0, 4, 3, 0, 9, 2)
        DXF.VoegSolidToe("S", 0, 0, 4, 0, 4, 3, 0, 0, 2)
        DXF.VoegTekstToe("T", "Hallo", 1, 2, 2.5, 30, clsGlobal.HorizontalJustification.right, clsGlobal.VerticalJustification.top, 3)
        DXF.VoegCirkelToe("C", 5, 6, 10, 4)
        DXF.VoegLijnToe("L", 1, 2, 3, 4, 7)
        Dim Pad = NieuwPad()
        DXF.Schrijfweg(Pad)

        Dim Entiteiten = Sectie(Pad, "ENTITIES")
        ' Entities come out grouped by kind (lines, circles, texts, solids, then hatch traces),
        ' not in the order they were added.
        Assert.Equal({"LINE", "CIRCLE", "TEXT", "SOLID", "SOLID"}, Soorten(Entiteiten).Take(5))
        ' One hatch marker is written as 16 TRACE records rather than as a HATCH entity.
        Assert.Equal(16, Soorten(Entiteiten).Count(Function(s) s = "TRACE"))
        Dim Lijn = Entiteiten(0), Cirkel = Entiteiten(1), Tekst = Entiteiten(2), Solid = Entiteiten(3)
        Assert.Equal({"L", "1", "2", "3", "4", "7"}, {Lijn("8"), Lijn("10"), Lijn("20"), Lijn("11"), Lijn("21"), Lijn("62")})
        ' VoegCirkelToe takes a diameter: 10 is written as radius 5 in group 40.
        Assert.Equal({"C", "5", "6", "5", "4"}, {Cirkel("8"), Cirkel("10"), Cirkel("20"), Cirkel("40"), Cirkel("62")})
        ' Justification right is written as 2 in group 72 and top as 3 in group 73.
        Assert.Equal({"Hallo", "T", "1", "2", "2.5", "30", "2", "3", "3"},
                     {Tekst("1"), Tekst("8"), Tekst("10"), Tekst("20"), Tekst("40"), Tekst("50"), Tekst("72"), Tekst("73"), Tekst("62")})
        ' A real fourth corner at X = 0 is kept; one left at 0,0 repeats the third.
        Assert.Equal({"4", "3", "0", "9", "2"}, {Solid("12"), Solid("22"), Solid("13"), Solid("23"), Solid("62")})
        Assert.Equal({"4", "3"}, {Entiteiten(4)("13"), Entiteiten(4)("23")})
    End Sub

    <Fact>
    Public Sub Marker_Kleur999LaatDieHelftWeg()
        Dim DXF As New clsDXF
        ' Colours 999 and 5: the half coloured 999 is dropped, which leaves 8 traces in colour 5.
        DXF.VoegHatchToe("H", 0, 0, 10, 999, 5)
        ' Colours 1 and 999 leave 8 traces in colour 1, so there are 16 traces in all instead of
        ' 32.
        DXF.VoegHatchToe("H", 0, 0, 10, 1, 999)
        Dim Pad = NieuwPad()
        DXF.Schrijfweg(Pad)

        Dim Kleuren = Sectie(Pad, "ENTITIES", "TRACE").Select(Function(r) r("62")).ToArray()
        ' The first call's traces come first, so colour 5 precedes colour 1.
        Assert.Equal(Enumerable.Repeat("5", 8).Concat(Enumerable.Repeat("1", 8)), Kleuren)
    End Sub

    <Fact>
    Public Sub VoegLaagToe_SchrijftEenLaagPerAanroep()
        Dim DXF As New clsDXF
        DXF.VoegLaagToe("Eerste", 1)
        DXF.VoegLaagToe("Tweede", 2)
        Dim Pad = NieuwPad()
        DXF.Schrijfweg(Pad)

        Dim Lagen = Sectie(Pad, "TABLES", "LAYER")
        ' Each call adds one LAYER record, in call order, with its name in group 2 and its colour
        ' in group 62.
        Assert.Equal({"Eerste:1", "Tweede:2"}, Lagen.Select(Function(r) r("2") & ":" & r("62")))
    End Sub

    <Fact>
    Public Sub Blok_HoudtLijnCirkelTekstSolidEnHatch()
        Dim DXF As New clsDXF
        DXF.VoegBlockToe("B")
        DXF.VoegLijnToeAanBlok("L", 0, 0, 1, 1, 7, "B")
        DXF.VoegCirkelToeAanBlok("C", 0, 0, 2, 7, "B")
        DXF.VoegTekstToeAanBlok("T", "In blok", 0, 0, 1, 0, clsGlobal.HorizontalJustification.left, clsGlobal.VerticalJustification.baseline, 7, "B")
        DXF.VoegSolidToeAanBlok("S", 0, 0, 1, 0, 1, 1, 0, 1, 7, "B")
        DXF.VoegHatchToeAanBlok("H", 0, 0, 2, 1, 5, "B")
        Dim Pad = NieuwPad()
        DXF.Schrijfweg(Pad)

        Dim Blokken = Sectie(Pad, "BLOCKS")
        ' Block contents follow the same per-kind order as ENTITIES, enclosed by BLOCK and ENDBLK.
        Assert.Equal({"BLOCK", "LINE", "CIRCLE", "TEXT", "SOLID"}.Concat(Enumerable.Repeat("TRACE", 16)).Concat({"ENDBLK"}), Soorten(Blokken))
        Assert.Equal("B", Blokken(0)("2"))
        Assert.Equal("In blok", Blokken(3)("1"))
        ' Entities added to a block are not also written at top level.
        Assert.Empty(Sectie(Pad, "ENTITIES"))
    End Sub

    <Fact>
    Public Sub Insert_AttribuutwaardenVolgenOptiesEnSchuivenMetHetInvoegpunt()
        Dim DXF As New clsDXF
        DXF.VoegBlockToe("B")
        ' The attribute "eerste" sits at offset (2, 1) within the block, and "tweede" at (2, -3).
        DXF.VoegBlockAttributeToe("B", "eerste", "A", 2, 1, 1, 0, clsGlobal.HorizontalJustification.left, clsGlobal.VerticalJustification.baseline, 7)
        DXF.VoegBlockAttributeToe("B", "tweede", "A", 2, -3, 1, 0, clsGlobal.HorizontalJustification.right, clsGlobal.VerticalJustification.top, 7)
        ' The values are matched to the block's attributes in the order those attributes were
        ' added.
        DXF.VoegInsertToe("I", "B", 100, 50, New String() {"een", "twee"})
        Dim Pad = NieuwPad()
        DXF.Schrijfweg(Pad)

        Dim Entiteiten = Sectie(Pad, "ENTITIES")
        Assert.Equal({"INSERT", "ATTRIB", "ATTRIB", "SEQEND"}, Soorten(Entiteiten))
        Assert.Equal({"B", "100", "50"}, {Entiteiten(0)("2"), Entiteiten(0)("10"), Entiteiten(0)("20")})
        ' Attribute positions are the block offsets moved by the insertion point: 100 + 2 = 102,
        ' 50 + 1 = 51, and 50 - 3 = 47 for the second.
        Assert.Equal({"een", "eerste", "102", "51"}, {Entiteiten(1)("1"), Entiteiten(1)("2"), Entiteiten(1)("10"), Entiteiten(1)("20")})
        Assert.Equal({"twee", "tweede", "102", "47"}, {Entiteiten(2)("1"), Entiteiten(2)("2"), Entiteiten(2)("10"), Entiteiten(2)("20")})
        ' An ATTRIB takes its vertical justification under group 74; 73 would be its field length.
        Assert.Equal({"2", "3"}, {Entiteiten(2)("72"), Entiteiten(2)("74")})
    End Sub

End Class
