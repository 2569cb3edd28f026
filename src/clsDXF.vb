' Collects drawing objects in a clsObjecten store and writes them out as a DXF text file. Callers
' first add layers, blocks and entities through the Voeg* methods; each one either builds an
' object and passes it to the store or passes its arguments straight through. Schrijfweg then
' opens the shared StreamWriter and writes the HEADER, TABLES, BLOCKS and ENTITIES sections in
' order. The store writes each object's own lines to that writer. Objects stay in the store after
' writing, so a second Schrijfweg writes them again, together with anything added since.
Imports System.IO

''' <summary>
''' The ComClass attribute takes its three GUIDs from the constants below. Changing them breaks
''' COM clients registered against the old identifiers.
''' </summary>
<ComClass(clsDXF.ClassId, clsDXF.InterfaceId, clsDXF.EventsId)>
Public Class clsDXF
    Inherits clsGlobal

    ''' <summary>
    ''' These are constants because an attribute argument must be a compile-time value.
    ''' </summary>
    Public Const ClassId As String = "3e967d1b-f51e-42fa-bc03-b62f987eaa5a"
    Public Const InterfaceId As String = "c1411bce-a0c8-43ef-bbd8-89750e6e00e3"
    Public Const EventsId As String = "b56ef546-54ff-4ba0-873f-22bddc3cb355"

    ''' <summary>
    ''' Schrijfweg opens this writer, and the private Schrijf* methods write to it. They assume it
    ''' is open, so they must run only inside Schrijfweg.
    ''' </summary>
    Dim SW As StreamWriter
    Dim myDecimal As String
    ''' <summary>
    ''' Created once in the constructor and never cleared in this class. It holds every layer, block
    ''' and entity added to this instance.
    ''' </summary>
    Dim myObjecten As clsObjecten

    Sub New()
        MyBase.New
        myDecimal = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        myObjecten = New clsObjecten
    End Sub

    ''' <summary>
    ''' Returns an empty string on success and the exception message on failure. An empty file name
    ''' writes nothing and also returns an empty string.
    ''' </summary>
    Public Function Schrijfweg(Bestandsnaam As String) As String
        If Bestandsnaam = "" Then Return ""
        Try
            ' This StreamWriter constructor overwrites an existing file rather than appending to
            ' it.
            SW = New StreamWriter(Bestandsnaam)
            ' Sections follow the DXF order. BLOCKS comes before ENTITIES, so blocks are already
            ' defined by the time the file reaches the inserts that use them.
            SchrijfSectionHeaderStart()
            SchrijfSectionHeaderEind()
            SchrijfSectionLayers()
            SchrijfSectionBlocks()
            SchrijfSectionEntities()
            ' Closing flushes the buffered text. Without it, the end of the file, including EOF,
            ' could be missing.
            SW.Close()
        Catch Fout As Exception
            ' Releases the file; an error while closing it keeps the first message.
            Try
                If SW IsNot Nothing Then SW.Close()
            Catch
            End Try
            Return Fout.Message
        End Try
        Return ""
    End Function

    Private Sub SchrijfSectionHeaderStart()
        ' DXF is written as pairs of lines: a group code and then its value. Code 0 starts a
        ' section or entity, 2 gives a name, 9 names a header variable, and 10/20 give X/Y.
        SW.WriteLine("0")
        SW.WriteLine("SECTION")
        SW.WriteLine("2")
        SW.WriteLine("HEADER")
        SW.WriteLine("9")
        ' Both drawing limits are fixed at 0,0, whatever the drawing contains.
        SW.WriteLine("$LIMMIN")
        SW.WriteLine("10")
        SW.WriteLine("0")
        SW.WriteLine("20")
        SW.WriteLine("0")
        SW.WriteLine("9")
        SW.WriteLine("$LIMMAX")
        SW.WriteLine("10")
        SW.WriteLine("0")
        SW.WriteLine("20")
        SW.WriteLine("0")
    End Sub
    Private Sub SchrijfSectionHeaderEind()
        ' Closes HEADER. Schrijfweg calls this directly after the start, so the header holds only
        ' the two limits.
        SW.WriteLine("0")
        SW.WriteLine("ENDSEC")
    End Sub
    Private Sub SchrijfSectionLayers()
        SW.WriteLine("0")
        SW.WriteLine("SECTION")
        SW.WriteLine("2")
        SW.WriteLine("TABLES")
        SW.WriteLine("0")
        SW.WriteLine("TABLE")
        SW.WriteLine("2")
        SW.WriteLine("LAYER")
        ' Group 70 of a TABLE is its entry count. Here it is the fixed value 100, not the number
        ' of layers that VerwerkLagen writes.
        SW.WriteLine("70")
        SW.WriteLine("100")
        ' Layer entries must fall between the TABLE header above and ENDTAB below.
        myObjecten.VerwerkLagen(SW)
        SW.WriteLine("0")
        SW.WriteLine("ENDTAB")
        SW.WriteLine("0")
        SW.WriteLine("ENDSEC")
    End Sub
    Private Sub SchrijfSectionBlocks()
        SW.WriteLine("0")
        SW.WriteLine("SECTION")
        SW.WriteLine("2")
        SW.WriteLine("BLOCKS")
        ' Block definitions, with their contents and attributes, are written between the section
        ' header and ENDSEC.
        myObjecten.VerwerkBlocks(SW)
        SW.WriteLine("0")
        SW.WriteLine("ENDSEC")
    End Sub
    Private Sub SchrijfSectionEntities()
        SW.WriteLine("0")
        SW.WriteLine("SECTION")
        SW.WriteLine("2")
        SW.WriteLine("ENTITIES")
        ' Entities are grouped by type rather than by the order they were added. For example, a
        ' circle added before a line is still written after all the lines.
        myObjecten.VerwerkLijnen(SW)
        myObjecten.VerwerkCirkels(SW)
        myObjecten.VerwerkTeksten(SW)
        myObjecten.VerwerkSolids(SW)
        myObjecten.VerwerkHatches(SW)
        myObjecten.VerwerkInserts(SW)
        SW.WriteLine("0")
        SW.WriteLine("ENDSEC")
        SW.WriteLine("0")
        ' EOF must follow the last ENDSEC for readers to accept the file.
        SW.WriteLine("EOF")
    End Sub

    Public Sub VoegCirkelToe(Laag As String, X1 As Double, Y1 As Double, Diameter As Integer, Kleur As Integer)
        ' An empty block name means the circle goes straight into the ENTITIES section.
        VoegCirkelToeAanBlok(Laag, X1, Y1, Diameter, Kleur, "")
    End Sub
    Public Sub VoegCirkelToeAanBlok(Laag As String, X1 As Double, Y1 As Double, Diameter As Integer, Kleur As Integer, Bloknaam As String)
        Dim myObject As clsCirkel
        myObject = New clsCirkel(Laag, X1, Y1, Diameter, Kleur)
        ' Example: VoegCirkelToe("0", 10, 5, 4, 7) arrives here with an empty name, goes to
        ' VoegCirkelObjectToe, and is written by VerwerkCirkels. A non-empty name adds it to that
        ' block's contents instead. Diameter is an Integer, so fractional diameters cannot be
        ' passed.
        If Bloknaam = "" Then
            myObjecten.VoegCirkelObjectToe(myObject)
        Else
            myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
        End If
    End Sub
    Public Sub VoegLijnToe(Laag As String, X1 As Double, Y1 As Double, X2 As Double, Y2 As Double, Kleur As Integer)
        VoegLijnToeAanBlok(Laag, X1, Y1, X2, Y2, Kleur, "")
    End Sub
    Public Sub VoegLijnToeAanBlok(Laag As String, X1 As Double, Y1 As Double, X2 As Double, Y2 As Double, Kleur As Integer, Bloknaam As String)
        Dim myObject As clsLijn
        myObject = New clsLijn(Laag, X1, Y1, X2, Y2, Kleur)
        ' Same routing as for circles: an empty name sends the line to the entity list, and any
        ' other name adds it to the named block.
        If Bloknaam = "" Then
            myObjecten.VoegLijnObjectToe(myObject)
        Else
            myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
        End If
    End Sub
    Public Sub VoegTekstToe(Laag As String, Tekst As String, X As Double, Y As Double, Hoogte As Double, Rotatie As Double, HorizontaleUitlijning As HorizontalJustification, VerticaleUitlijning As VerticalJustification, Kleur As Integer)
        VoegTekstToeAanBlok(Laag, Tekst, X, Y, Hoogte, Rotatie, HorizontaleUitlijning, VerticaleUitlijning, Kleur, "")
    End Sub
    Public Sub VoegTekstToeAanBlok(Laag As String, Tekst As String, X As Double, Y As Double, Hoogte As Double, Rotatie As Double, HorizontaleUitlijning As HorizontalJustification, VerticaleUitlijning As VerticalJustification, Kleur As Integer, Bloknaam As String)
        Dim myObject As clsTekst
        myObject = New clsTekst(Laag, Tekst, X, Y, Hoogte, Rotatie, HorizontaleUitlijning, VerticaleUitlijning, Kleur)
        ' Same routing for text. The justification enums follow the DXF order declared in
        ' clsGlobal.
        If Bloknaam = "" Then
            myObjecten.VoegTekstObjectToe(myObject)
        Else
            myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
        End If
    End Sub
    Public Sub VoegSolidToe(Laag As String, x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, x4 As Double, y4 As Double, Kleur As Integer)
        VoegSolidToeAanBlok(Laag, x1, y1, x2, y2, x3, y3, x4, y4, Kleur, "")
    End Sub
    Public Sub VoegSolidToeAanBlok(Laag As String, x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, x4 As Double, y4 As Double, Kleur As Integer, Bloknaam As String)
        Dim myObject As clsSolid
        myObject = New clsSolid(Laag, x1, y1, x2, y2, x3, y3, x4, y4, Kleur)
        ' Same routing for a solid. Its four corners go to clsSolid in the order given.
        If Bloknaam = "" Then
            myObjecten.VoegSolidObjectToe(myObject)
        Else
            myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
        End If
    End Sub
    Public Sub VoegHatchToe(Laag As String, x1 As Double, y1 As Double, Diameter As Integer, Kleur As Integer, Kleur2 As Integer)
        VoegHatchToeAanBlok(Laag, x1, y1, Diameter, Kleur, Kleur2, "")
    End Sub
    Public Sub VoegHatchToeAanBlok(Laag As String, x1 As Double, y1 As Double, Diameter As Integer, Kleur As Integer, Kleur2 As Integer, Bloknaam As String)
        Dim myObject As clsHatch
        myObject = New clsHatch(Laag, x1, y1, Diameter, Kleur, Kleur2)
        ' Same routing for a hatch. It takes two colours, Kleur and Kleur2.
        If Bloknaam = "" Then
            myObjecten.VoegHatchObjectToe(myObject)
        Else
            myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
        End If
    End Sub
    ''' <summary>
    ''' Inserts are always added at top level, since there is no block variant. Opties is passed on
    ''' untyped to clsInsert.
    ''' </summary>
    Public Sub VoegInsertToe(Laag As String, Naam As String, X1 As Double, Y1 As Double, Opties As Object)
        Dim myObject As clsInsert
        myObject = New clsInsert(Laag, Naam, X1, Y1, Opties)
        myObjecten.VoegInsertObjectToe(myObject)
    End Sub
    Public Sub VoegBlockAttributeToe(Bloknaam As String, Naam As String, Laag As String, X As Double, Y As Double, Hoogte As Double, Rotatie As Double, HorizontaleUitlijning As HorizontalJustification, VerticaleUitlijning As VerticalJustification, Kleur As Integer)
        ' Passes straight through to the store. The attribute is matched to its block by Bloknaam.
        myObjecten.VoegBlockAttributeToe(Bloknaam, Naam, Laag, X, Y, Hoogte, Rotatie, HorizontaleUitlijning, VerticaleUitlijning, Kleur)
    End Sub
    ''' <summary>
    ''' Layers are written only in the LAYER table, through VerwerkLagen.
    ''' </summary>
    Public Sub VoegLaagToe(Tekst As String, Kleur As Integer)
        Dim myObject As clsLaag
        myObject = New clsLaag(Tekst, Kleur)
        myObjecten.VoegLaagObjectToe(myObject)
    End Sub
    ''' <summary>
    ''' Registers an empty block. Its contents are added afterwards through the *AanBlok methods,
    ''' using the same name.
    ''' </summary>
    Public Sub VoegBlockToe(Naam As String)
        Dim myObject As clsBlock
        myObject = New clsBlock(Naam)
        myObjecten.VoegBlockObjectToe(myObject)
    End Sub
    ''' <summary>
    ''' Each of these private helpers does what the Else branch of the matching public *AanBlok
    ''' method does.
    ''' </summary>
    Private Sub VoegLijnAanBlockToe(Bloknaam As String, myObject As clsLijn)
        myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
    End Sub
    Private Sub VoegCirkelAanBlockToe(Bloknaam As String, myObject As clsCirkel)
        myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
    End Sub
    Private Sub VoegSolidAanBlockToe(Bloknaam As String, myObject As clsSolid)
        myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
    End Sub
    Private Sub VoegHatchAanBlockToe(Bloknaam As String, myObject As clsHatch)
        myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
    End Sub
    Private Sub VoegTekstAanBlockToe(Bloknaam As String, myObject As clsTekst)
        myObjecten.VoegObjectenAanBlockToe(Bloknaam, myObject)
    End Sub
End Class
