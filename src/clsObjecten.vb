' Collects drawing entities (lines, circles, texts, layers, solids, hatches, inserts and block
' contents) in private lists and writes them to a StreamWriter as DXF group-code/value line pairs.
' The lists are filled through the Voeg…Toe methods and written by the Verwerk… methods, which
' write no SECTION, TABLE or EOF records themselves. Each public Verwerk… loop hands its items in
' insertion order to a private writer for one entity. VerwerkBlock reuses those same private
' writers for objects registered under a block name. Inserts look up attributes registered under
' their block name, so those attributes must be added before VerwerkInserts runs. Every
' coordinate, size and angle passes through the separator held in myDecimal so that the file uses
' a period.
Imports System.Globalization
Imports System.IO

Public Class clsObjecten
    Inherits clsGlobal
    ''' <summary>
    ''' Read once when the object is constructed. A number's default ToString follows the current
    ''' culture, so in a culture with a comma separator 12.5 becomes "12,5" and the Replace calls
    ''' turn it back into "12.5"; in a period culture the Replace changes nothing. If the culture
    ''' changes after construction, the stored separator no longer matches what ToString produces.
    ''' </summary>
    Private myDecimal As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    ''' <summary>
    ''' Each entity list keeps its items in the order they were added and is written in that order.
    ''' The Verwerk… methods only read the lists, so writing twice without the matching Leeg… call
    ''' repeats every entity.
    ''' </summary>
    Private _Lijnen As New List(Of clsLijn)
    Private _Cirkels As New List(Of clsCirkel)
    Private _Teksten As New List(Of clsTekst)
    Private _Lagen As New List(Of clsLaag)
    Private _Solids As New List(Of clsSolid)
    Private _Hatches As New List(Of clsHatch)
    Private _Inserts As New List(Of clsInsert)
    Private _Blocks As New List(Of clsBlock)
    ''' <summary>
    ''' Name/object pairs that make up block contents. An object is written inside every block whose
    ''' Naam equals the stored name, and no method in this class clears this list.
    ''' </summary>
    Private _BlockObjects As New List(Of myBlock)
    ''' <summary>
    ''' Attribute templates keyed by block name, with positions relative to the block base.
    ''' VerwerkInsert reads them for each insert of that name, and no method in this class clears
    ''' this list.
    ''' </summary>
    Private _BlockAttributes As New List(Of myAttribute)


#Region "LIJN"
    ''' <summary>
    ''' Appends the item; nothing is checked or written until VerwerkLijnen runs.
    ''' </summary>
    Public Sub VoegLijnObjectToe(ByVal Lijn As clsLijn)
        Me._Lijnen.Add(Lijn)
    End Sub
    ''' <summary>
    ''' Empties only the top-level line list; lines added to blocks through VoegObjectenAanBlockToe
    ''' stay.
    ''' </summary>
    Public Sub LeegLijnen()
        Me._Lijnen.Clear()
    End Sub
    ''' <summary>
    ''' Writes every stored line as its own LINE entity, in insertion order; an empty list writes
    ''' nothing.
    ''' </summary>
    Public Sub VerwerkLijnen(ByVal SW As StreamWriter)
        For Each Lijn As clsLijn In Me._Lijnen
            Me.VerwerkLijn(SW, Lijn)
        Next
    End Sub
    ''' <summary>
    ''' Shared by VerwerkLijnen and VerwerkBlock, so a line writes the same record whether it stands
    ''' alone or sits inside a block. Group code 8 takes the layer name as is, 10/20 the start point
    ''' and 11/21 the end point; no Z values are written.
    ''' </summary>
    Private Sub VerwerkLijn(ByVal SW As StreamWriter, myLijn As clsLijn)
        SW.WriteLine("0") : SW.WriteLine("LINE")
        SW.WriteLine("8") : SW.WriteLine(myLijn.Laag)
        SW.WriteLine("10") : SW.WriteLine(myLijn.X1.ToString.Replace(myDecimal, "."))
        SW.WriteLine("20") : SW.WriteLine(myLijn.Y1.ToString.Replace(myDecimal, "."))
        SW.WriteLine("11") : SW.WriteLine(myLijn.X2.ToString.Replace(myDecimal, "."))
        SW.WriteLine("21") : SW.WriteLine(myLijn.Y2.ToString.Replace(myDecimal, "."))
        ' Group code 62 takes the colour number from Kleur directly, without the separator
        ' replacement used for coordinates.
        SW.WriteLine("62") : SW.WriteLine(myLijn.Kleur)
    End Sub
#End Region

#Region "CIRKEL"
    Public Sub VoegCirkelObjectToe(ByVal Cirkel As clsCirkel)
        Me._Cirkels.Add(Cirkel)
    End Sub
    Public Sub LeegCirkels()
        Me._Cirkels.Clear()
    End Sub
    Public Sub VerwerkCirkels(ByVal SW As StreamWriter)
        For Each Cirkel As clsCirkel In Me._Cirkels
            Me.VerwerkCirkel(SW, Cirkel)
        Next
    End Sub
    ''' <summary>
    ''' Writes a CIRCLE whose centre is X1/Y1. The format stores a radius, not a diameter, so the
    ''' value is halved on the way out.
    ''' </summary>
    Private Sub VerwerkCirkel(ByVal SW As StreamWriter, ByVal myCirkel As clsCirkel)
        SW.WriteLine("0") : SW.WriteLine("CIRCLE")
        SW.WriteLine("8") : SW.WriteLine(myCirkel.Laag)
        SW.WriteLine("10") : SW.WriteLine(myCirkel.X1.ToString.Replace(myDecimal, "."))
        SW.WriteLine("20") : SW.WriteLine(myCirkel.Y1.ToString.Replace(myDecimal, "."))
        ' Example: a Diameter of 7 gives 3.5, written as "3.5" even where the culture would print
        ' "3,5".
        SW.WriteLine("40") : SW.WriteLine((myCirkel.Diameter / 2).ToString.Replace(myDecimal, "."))
        SW.WriteLine("62") : SW.WriteLine(myCirkel.Kleur)
    End Sub
#End Region

#Region "TEKST"
    Public Sub VoegTekstObjectToe(ByVal Tekst As clsTekst)
        Me._Teksten.Add(Tekst)
    End Sub
    Public Sub LeegTeksten()
        Me._Teksten.Clear()
    End Sub
    ''' <summary>
    ''' Same pattern as the other lists: each text goes through VerwerkTekst in insertion order.
    ''' </summary>
    Public Sub VerwerkTeksten(ByVal SW As StreamWriter)
        For Each Tekst As clsTekst In Me._Teksten
            Me.VerwerkTekst(SW, Tekst)
        Next
    End Sub
    ''' <summary>
    ''' Writes a TEXT entity; group code 1 holds the string as stored, 40 the height and 50 the
    ''' rotation.
    ''' </summary>
    Private Sub VerwerkTekst(ByVal SW As StreamWriter, ByVal myTekst As clsTekst)
        ' WriteLine with an Integer writes the same digits as the quoted codes used elsewhere, so
        ' 0 and "0" give identical output.
        SW.WriteLine(0) : SW.WriteLine("TEXT")
        SW.WriteLine(1) : SW.WriteLine(myTekst.Tekst)
        SW.WriteLine(8) : SW.WriteLine(myTekst.Laag)
        SW.WriteLine(10) : SW.WriteLine(myTekst.X.ToString.Replace(myDecimal, "."))
        SW.WriteLine(20) : SW.WriteLine(myTekst.Y.ToString.Replace(myDecimal, "."))
        ' The second point (11/21) repeats the insertion point. With a non-default justification
        ' in 72/73 the text is placed by this second point, so giving both the same X,Y keeps the
        ' text anchored at the given position whichever justification is chosen.
        SW.WriteLine(11) : SW.WriteLine(myTekst.X.ToString.Replace(myDecimal, "."))
        SW.WriteLine(21) : SW.WriteLine(myTekst.Y.ToString.Replace(myDecimal, "."))
        SW.WriteLine(40) : SW.WriteLine(myTekst.Hoogte.ToString.Replace(myDecimal, "."))
        SW.WriteLine(50) : SW.WriteLine(myTekst.Rotatie.ToString.Replace(myDecimal, "."))
        SW.WriteLine(72) : SW.WriteLine(myTekst.HorizontaleUitlijning)
        SW.WriteLine(73) : SW.WriteLine(myTekst.VerticaleUitlijning)
        SW.WriteLine("62") : SW.WriteLine(myTekst.Kleur)
    End Sub
#End Region

#Region "LAAG"
    Public Sub VoegLaagObjectToe(ByVal Laag As clsLaag)
        Me._Lagen.Add(Laag)
    End Sub
    Public Sub LeegLagen()
        Me._Lagen.Clear()
    End Sub
    ''' <summary>
    ''' Writes LAYER records; these belong inside a layer table, which this class does not write.
    ''' </summary>
    Public Sub VerwerkLagen(ByVal SW As StreamWriter)
        For Each Laag As clsLaag In Me._Lagen
            Me.VerwerkLaag(SW, Laag)
        Next
    End Sub
    Private Sub VerwerkLaag(ByVal SW As StreamWriter, ByVal myLaag As clsLaag)
        ' Only Naam and Kleur come from clsLaag. The flags (70) are fixed at 0 and the line type
        ' (6) is CONTINUOUS for every layer.
        SW.WriteLine("0") : SW.WriteLine("LAYER")
        SW.WriteLine("2") : SW.WriteLine(myLaag.Naam)
        SW.WriteLine("70") : SW.WriteLine("0")
        SW.WriteLine("62") : SW.WriteLine(myLaag.Kleur)
        SW.WriteLine("6") : SW.WriteLine("CONTINUOUS")
    End Sub
#End Region

#Region "SOLID"
    Public Sub VoegSolidObjectToe(ByVal Solid As clsSolid)
        Me._Solids.Add(Solid)
    End Sub
    Public Sub LeegSolids()
        Me._Solids.Clear()
    End Sub
    ''' <summary>
    ''' Each solid goes through VerwerkSolid in insertion order, the same writer used for solids
    ''' inside blocks.
    ''' </summary>
    Public Sub VerwerkSolids(ByVal SW As StreamWriter)
        For Each mySolid As clsSolid In Me._Solids
            Me.VerwerkSolid(SW, mySolid)
        Next
    End Sub
    ''' <summary>
    ''' Writes a SOLID from up to four corners at 10/20 through 13/23; corner 4 may be changed by
    ''' the check below before it is written.
    ''' </summary>
    Private Sub VerwerkSolid(ByVal SW As StreamWriter, ByVal mySolid As clsSolid)
        SW.WriteLine("0") : SW.WriteLine("SOLID")
        SW.WriteLine("8") : SW.WriteLine(mySolid.Laag)

        SW.WriteLine("10") : SW.WriteLine(mySolid.X1.ToString.Replace(myDecimal, "."))
        SW.WriteLine("20") : SW.WriteLine(mySolid.Y1.ToString.Replace(myDecimal, "."))
        SW.WriteLine("11") : SW.WriteLine(mySolid.X2.ToString.Replace(myDecimal, "."))
        SW.WriteLine("21") : SW.WriteLine(mySolid.Y2.ToString.Replace(myDecimal, "."))
        SW.WriteLine("12") : SW.WriteLine(mySolid.X3.ToString.Replace(myDecimal, "."))
        SW.WriteLine("22") : SW.WriteLine(mySolid.Y3.ToString.Replace(myDecimal, "."))
        ' A fourth corner left at 0,0 repeats the third, so the record describes a triangle. A
        ' real fourth corner at X = 0 with another Y is kept. The replacement is written back
        ' into the passed clsSolid.
        If (mySolid.X4 = 0 And mySolid.Y4 = 0) Then mySolid.X4 = mySolid.X3 : mySolid.Y4 = mySolid.Y3
        SW.WriteLine("13") : SW.WriteLine(mySolid.X4.ToString.Replace(myDecimal, "."))
        SW.WriteLine("23") : SW.WriteLine(mySolid.Y4.ToString.Replace(myDecimal, "."))
        SW.WriteLine("62") : SW.WriteLine(mySolid.Kleur)
    End Sub
#End Region

#Region "HATCH"
    Public Sub VoegHatchObjectToe(ByVal Hatch As clsHatch)
        Me._Hatches.Add(Hatch)
    End Sub
    Public Sub LeegHatches()
        Me._Hatches.Clear()
    End Sub
    ''' <summary>
    ''' Each hatch expands to up to sixteen TRACE entities: eight in colour Kleur and eight in
    ''' colour Kleur2.
    ''' </summary>
    Public Sub VerwerkHatches(ByVal SW As StreamWriter)
        For Each Hatch As clsHatch In Me._Hatches
            Me.VerwerkHatch(SW, Hatch)
        Next
    End Sub

    ''' <summary>
    ''' Approximates a filled circle of the given Diameter around X,Y with an octagon. Its eight
    ''' corners lie on the circle at 45° steps: the four axis points use Diameter * 0.5 on one axis,
    ''' the diagonal points use straal on both axes.
    ''' </summary>
    Private Sub VerwerkHatch(ByVal SW As StreamWriter, ByVal myHatch As clsHatch)
        ' straal is the per-axis offset of a diagonal point on the circle, (D/2)/√2. Example:
        ' Diameter 10 gives a radius of 5 and straal = √(25/2) ≈ 3.5355, so (X+3.5355, Y+3.5355)
        ' lies 5 from the centre.
        Dim straal As Double = Math.Sqrt(Math.Pow((myHatch.Diameter * 0.5), 2) / 2)

        ' A Kleur of 999 suppresses this set. Otherwise eight triangles fan out from the centre,
        ' each to two neighbouring corners, going from 180° through 135°, 90°, 45°, 0°, 315°, 270°
        ' and 225° back to 180°; together they fill the whole octagon.
        If Not myHatch.Kleur = 999 Then
            ' First slice: centre, left point at 180°, corner at 135°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            ' The Z values (30 to 33) are always 0, so the shape lies in the XY plane.
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            ' Corner 4 repeats corner 3 in every TRACE of this method, so each record describes a
            ' triangle rather than a quadrilateral.
            SW.WriteLine("13") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Second slice: centre, 135° corner, top point at 90°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Third slice: centre, top point, 45° corner.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Fourth slice: centre, 45° corner, right-hand point at 0°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Fifth slice: centre, right-hand point, 315° corner.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Sixth slice: centre, 315° corner, bottom point at 270°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Seventh slice: centre, bottom point, 225° corner.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Eighth slice: centre, 225° corner, back to the left point, which closes the fan.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine(myHatch.Y.ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")
        End If

        ' A Kleur2 of 999 suppresses this set, and the check does not depend on Kleur, so either
        ' set, both or neither may be written. Here each triangle joins three consecutive corners
        ' instead of the centre. The eight triangles cover the band between the octagon outline
        ' and the chords that skip one corner, leaving a smaller octagon in the middle uncovered.
        ' This set comes after the fan in the file.
        If Not myHatch.Kleur2 = 999 Then
            ' Corners at 180°, 135° and 90°; corner 4 again repeats corner 3.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur2)
            SW.WriteLine("10") : SW.WriteLine((myHatch.X - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Corners at 45°, 90° and 135°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur2)
            SW.WriteLine("10") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Corners at 90°, 45° and 0°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur2)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine((myHatch.Y + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Corners at 45°, 0° and 315°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur2)
            SW.WriteLine("10") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Corners at 0°, 315° and 270°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur2)
            SW.WriteLine("10") : SW.WriteLine((myHatch.X + (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Corners at 315°, 270° and 225°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur2)
            SW.WriteLine("10") : SW.WriteLine((myHatch.X + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Corners at 270°, 225° and 180°.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur2)
            SW.WriteLine("10") : SW.WriteLine(myHatch.X.ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine((myHatch.Y - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")

            ' Corners at 225°, 180° and 135°, the last of the eight.
            SW.WriteLine("0") : SW.WriteLine("TRACE")
            SW.WriteLine("8") : SW.WriteLine(myHatch.Laag)
            SW.WriteLine("62") : SW.WriteLine(myHatch.Kleur2)
            SW.WriteLine("10") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("20") : SW.WriteLine((myHatch.Y - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("30") : SW.WriteLine("0")
            SW.WriteLine("11") : SW.WriteLine((myHatch.X - (myHatch.Diameter * 0.5)).ToString.Replace(myDecimal, "."))
            SW.WriteLine("21") : SW.WriteLine((myHatch.Y).ToString.Replace(myDecimal, "."))
            SW.WriteLine("31") : SW.WriteLine("0")
            SW.WriteLine("12") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("22") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("32") : SW.WriteLine("0")
            SW.WriteLine("13") : SW.WriteLine((myHatch.X - straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("23") : SW.WriteLine((myHatch.Y + straal).ToString.Replace(myDecimal, "."))
            SW.WriteLine("33") : SW.WriteLine("0")
        End If
    End Sub
#End Region

#Region "INSERT"
    Public Sub VoegInsertObjectToe(ByVal Insert As clsInsert)
        Me._Inserts.Add(Insert)
    End Sub
    Public Sub LeegInserts()
        Me._Inserts.Clear()
    End Sub
    ''' <summary>
    ''' Attributes are looked up while inserts are written, so every VoegBlockAttributeToe call for
    ''' a block has to come before this.
    ''' </summary>
    Public Sub VerwerkInserts(ByVal SW As StreamWriter)
        For Each Insert As clsInsert In Me._Inserts
            Me.VerwerkInsert(SW, Insert)
        Next
    End Sub
    ''' <summary>
    ''' Writes an INSERT at X1/Y1 that refers to block Naam, followed by one ATTRIB per attribute
    ''' registered for that name and a closing SEQEND. No scale, rotation or extrusion codes are
    ''' written.
    ''' </summary>
    Private Sub VerwerkInsert(ByVal SW As StreamWriter, ByVal myInsert As clsInsert)
        SW.WriteLine("0") : SW.WriteLine("INSERT")
        SW.WriteLine("8") : SW.WriteLine(myInsert.Laag)
        SW.WriteLine("2") : SW.WriteLine(myInsert.Naam)
        SW.WriteLine("10") : SW.WriteLine(myInsert.X1.ToString.Replace(myDecimal, "."))
        SW.WriteLine("20") : SW.WriteLine(myInsert.Y1.ToString.Replace(myDecimal, "."))
        SW.WriteLine("30") : SW.WriteLine(0)
        ' Group code 66 set to 1 announces that attribute records follow. It is written even when
        ' no attributes match, in which case SEQEND comes straight after.
        SW.WriteLine("66") : SW.WriteLine(1)
        ' Teller counts matching attributes only, so it indexes Opties in the order the attributes
        ' were registered for this block name.
        Dim Teller As Integer = 0
        Dim Opties As String() = myInsert.Opties
        ' Matching uses = on the block name, so names must agree under VB string comparison;
        ' attributes of other blocks in the shared list are skipped.
        For Each a As myAttribute In Me._BlockAttributes
            If a.myBloknaam = myInsert.Naam Then
                SW.WriteLine("0") : SW.WriteLine("ATTRIB")
                SW.WriteLine("8") : SW.WriteLine(a.Laag)
                ' Attribute positions are stored relative to the block base and shifted by the
                ' insert point only. Example: an attribute at (2, 1) on an insert at (100, 50) is
                ' written at (102, 51).
                SW.WriteLine("10") : SW.WriteLine((a.x + myInsert.X1).ToString.Replace(myDecimal, "."))
                SW.WriteLine("20") : SW.WriteLine((a.y + myInsert.Y1).ToString.Replace(myDecimal, "."))
                SW.WriteLine("30") : SW.WriteLine(0)
                ' The second alignment point repeats the first, so the attribute stays at its
                ' offset whichever justification 72/74 selects.
                SW.WriteLine("11") : SW.WriteLine((a.x + myInsert.X1).ToString.Replace(myDecimal, "."))
                SW.WriteLine("21") : SW.WriteLine((a.y + myInsert.Y1).ToString.Replace(myDecimal, "."))
                SW.WriteLine("31") : SW.WriteLine(0)
                SW.WriteLine("40") : SW.WriteLine((a.Hoogte).ToString.Replace(myDecimal, "."))
                SW.WriteLine("50") : SW.WriteLine((a.Rotatie).ToString.Replace(myDecimal, "."))
                ' The value comes from Opties by position: the first matching attribute takes
                ' Opties(0), the second Opties(1). If Opties has fewer entries than there are
                ' matching attributes, the index raises IndexOutOfRangeException, and an Opties of
                ' Nothing fails at the first match.
                SW.WriteLine("1") : SW.WriteLine(Opties(Teller))
                SW.WriteLine("2") : SW.WriteLine(a.myNaam)
                ' Flag value 8 is written for every attribute.
                SW.WriteLine("70") : SW.WriteLine("8")
                SW.WriteLine(72) : SW.WriteLine(a.HorizontaleUitlijning)
                ' ATTRIB takes its vertical justification in group code 74, where TEXT uses 73.
                SW.WriteLine(74) : SW.WriteLine(a.VerticaleUitlijning)
                Teller += 1
            End If
        Next
        ' SEQEND closes the attribute sequence and carries the insert's layer.
        SW.WriteLine("0") : SW.WriteLine("SEQEND")
        SW.WriteLine("8") : SW.WriteLine(myInsert.Laag)
    End Sub
    ''' <summary>
    ''' Adds a block definition. Its contents come from VoegObjectenAanBlockToe entries stored under
    ''' the same name, which may be added before or after this call as long as both happen before
    ''' VerwerkBlocks.
    ''' </summary>
    Public Sub VoegBlockObjectToe(ByVal Block As clsBlock)
        Me._Blocks.Add(Block)
    End Sub
    ''' <summary>
    ''' Registers one attribute template for every insert of Bloknaam. X and Y are offsets from the
    ''' block base, and the registration order fixes which Opties entry each insert passes to it.
    ''' </summary>
    Public Sub VoegBlockAttributeToe(ByVal Bloknaam As String, ByVal Naam As String, ByVal Laag As String, ByVal X As Double, ByVal Y As Double, _
                                     ByVal Hoogte As Double, ByVal Rotatie As Double, ByVal HorizontaleUitlijning As HorizontalJustification, _
                                     ByVal VerticaleUitlijning As VerticalJustification, ByVal Kleur As Integer)
        Dim Attribuut As New myAttribute
        Attribuut.myBloknaam = Bloknaam
        Attribuut.myNaam = Naam
        Attribuut.Laag = Laag
        Attribuut.x = X
        Attribuut.y = Y
        Attribuut.Rotatie = Rotatie
        Attribuut.Hoogte = Hoogte
        Attribuut.HorizontaleUitlijning = HorizontaleUitlijning
        Attribuut.VerticaleUitlijning = VerticaleUitlijning
        Attribuut.Kleur = Kleur

        Me._BlockAttributes.Add(Attribuut)
    End Sub
    ''' <summary>
    ''' Clears only the block definitions. Objects and attributes registered by name stay, so a
    ''' block added again under the same name writes the same contents and its inserts still find
    ''' the same attributes.
    ''' </summary>
    Public Sub LeegBlocks()
        Me._Blocks.Clear()
    End Sub
    ''' <summary>
    ''' Any object can be stored, but only clsLijn, clsCirkel, clsTekst, clsSolid and clsHatch are
    ''' written inside the block.
    ''' </summary>
    Public Sub VoegObjectenAanBlockToe(ByVal Bloknaam As String, ByVal myObject As Object)
        Dim a As New myBlock
        a.myNaam = Bloknaam
        a.myObject = myObject
        ' The same object may be added under several names, or also to a top-level list; it is
        ' then written once for each place.
        Me._BlockObjects.Add(a)
    End Sub
    ''' <summary>
    ''' Pairs a block name with one object of any type; VerwerkBlock picks the entries whose name
    ''' matches.
    ''' </summary>
    Private Structure myBlock
        Dim myNaam As String
        Dim myObject As Object
    End Structure
    ''' <summary>
    ''' One attribute template; x and y are offsets from the block base that are added to an
    ''' insert's X1/Y1 when written.
    ''' </summary>
    Private Structure myAttribute
        Dim myBloknaam As String
        Dim myNaam As String
        Dim Laag As String
        Dim x As Double
        Dim y As Double
        Dim Hoogte As Double
        Dim Rotatie As Double
        Dim HorizontaleUitlijning As HorizontalJustification
        Dim VerticaleUitlijning As VerticalJustification
        Dim Kleur As Integer
    End Structure
    ''' <summary>
    ''' Writes every block definition in insertion order; these belong in a blocks section that this
    ''' class does not open or close.
    ''' </summary>
    Public Sub VerwerkBlocks(ByVal SW As StreamWriter)
        For Each Block As clsBlock In Me._Blocks
            Me.VerwerkBlock(SW, Block)
        Next
    End Sub
    ''' <summary>
    ''' Writes BLOCK, then every object stored under this Naam in the order it was added, then
    ''' ENDBLK. The base point is fixed at the origin, so object coordinates inside the block are
    ''' relative to the point where an INSERT places the block.
    ''' </summary>
    Private Sub VerwerkBlock(ByVal SW As StreamWriter, ByVal myBlock As clsBlock)
        SW.WriteLine("0") : SW.WriteLine("BLOCK")
        ' The block header and ENDBLK use layer 0, whatever layers the contents use.
        SW.WriteLine("8") : SW.WriteLine("0")
        SW.WriteLine("2") : SW.WriteLine(myBlock.Naam)
        SW.WriteLine("70") : SW.WriteLine("0")
        SW.WriteLine("10") : SW.WriteLine("0.0")
        SW.WriteLine("20") : SW.WriteLine("0.0")
        SW.WriteLine("30") : SW.WriteLine("0.0")
        ' Group code 3 repeats the block name and group code 1 is written empty.
        SW.WriteLine("3") : SW.WriteLine(myBlock.Naam)
        SW.WriteLine("1") : SW.WriteLine("")

        ' All stored block objects are scanned for each block, so the work grows with blocks times
        ' stored objects. Objects stored under a name with no matching block are never written.
        For Each myOBJECT As myBlock In Me._BlockObjects
            If myOBJECT.myNaam = myBlock.Naam Then
                ' GetType needs a non-Nothing object, so a Nothing passed to
                ' VoegObjectenAanBlockToe throws here. The Is comparison matches exact types only.
                ' Subclasses, clsInsert and any other type are skipped without output.
                Dim Soort As Type = myOBJECT.myObject.GetType()
                If (Soort Is GetType(clsLijn)) Then
                    Me.VerwerkLijn(SW, DirectCast(myOBJECT.myObject, clsLijn))
                ElseIf (Soort Is GetType(clsCirkel)) Then
                    Me.VerwerkCirkel(SW, DirectCast(myOBJECT.myObject, clsCirkel))
                ElseIf (Soort Is GetType(clsTekst)) Then
                    Me.VerwerkTekst(SW, DirectCast(myOBJECT.myObject, clsTekst))
                ElseIf (Soort Is GetType(clsSolid)) Then
                    Me.VerwerkSolid(SW, DirectCast(myOBJECT.myObject, clsSolid))
                ElseIf (Soort Is GetType(clsHatch)) Then
                    Me.VerwerkHatch(SW, DirectCast(myOBJECT.myObject, clsHatch))
                End If
            End If
        Next
        ' ENDBLK is written even when no object matched, which gives an empty block.
        SW.WriteLine("0") : SW.WriteLine("ENDBLK")
        SW.WriteLine("8") : SW.WriteLine("0")
    End Sub
#End Region

End Class
