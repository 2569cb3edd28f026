''' <summary>
''' Checks that clsObjecten writes its stored lines to a given StreamWriter as bare group-code and
''' value lines, with no section wrapper, and writes nothing for an empty circle list or for lines
''' already cleared by LeegLijnen.
''' </summary>
Public Class ObjectenTests

    <Fact>
    Public Sub Verwerk_SchrijftDeLijstOpDeStreamWriterEnLeegMaaktHem()
        Dim Objecten As New clsObjecten
        Objecten.VoegLijnObjectToe(New clsLijn("L", 1, 2, 3, 4, 7))
        Dim Pad = NieuwPad()
        Using SW As New IO.StreamWriter(Pad)
            Objecten.VerwerkCirkels(SW)
            Objecten.VerwerkLijnen(SW)
            Objecten.LeegLijnen()
            Objecten.VerwerkLijnen(SW)
        End Using

        Assert.Equal({"0", "LINE", "8", "L", "10", "1", "20", "2", "11", "3", "21", "4", "62", "7"}, IO.File.ReadAllLines(Pad))
    End Sub

End Class
