' Builds a small sewer network through clsRioscoop, as a COM caller would, and writes it to the
' .dxf file named by the first argument.
Module Voorbeeld

    Sub Main(ByVal Args As String())
        Dim Rioscoop As New clsRioscoop
        ' X, Y, Kleur, Laag, Diameter, Type, Naam, NaamKleur, NaamLaag, NaamHoogte, Maaiveld,
        ' MaaiveldKleur, MaaiveldLaag, MaaiveldHoogte, VullingLaag, VullingKleur, VullingKleur2
        Rioscoop.VoegPutToe(String.Join(vbTab, "0", "0", "3", "Putten", "2", "1", "P1", "7", "Putnaam", "1.5", "10.25", "7", "Maaiveld", "1.5", "Vulling", "1", "5"))
        Rioscoop.VoegPutToe(String.Join(vbTab, "40", "30", "3", "Putten", "2", "1", "P2", "7", "Putnaam", "1.5", "10.40", "7", "Maaiveld", "1.5", "Vulling", "1", "5"))
        Rioscoop.VoegPutToe(String.Join(vbTab, "80", "0", "3", "Putten", "2", "999", "P3", "7", "Putnaam", "1.5", "10.10", "7", "Maaiveld", "1.5", "Vulling", "1", "5"))
        ' X1, Y1, X2, Y2, LijnKleur, LijnLaag, Materiaal, Profiel, Breedte_Hoogte, MateriaalKleur,
        ' MateriaalLaag, MateriaalHoogte, OnderLijn (Kleur, Laag, Hoogte), Bob1 (Kleur, Laag,
        ' Hoogte), Bob2 (Kleur, Laag, Hoogte), Put1, Put2
        Rioscoop.VoegStrengToe(String.Join(vbTab, "0", "0", "40", "30", "1", "Strengen", "PVC", "1", "315", "7", "Materiaal", "1.2", "i=2.5", "7", "Onderlijn", "1", "8.50", "7", "Bob", "1", "8.40", "7", "Bob", "1", "P1", "P2"))
        Rioscoop.VoegStrengToe(String.Join(vbTab, "40", "30", "80", "0", "1", "Strengen", "Beton", "2", "600/400", "7", "Materiaal", "1.2", "i=2.0", "7", "Onderlijn", "1", "8.40", "7", "Bob", "1", "8.30", "7", "Bob", "1", "P2", "P3"))
        Rioscoop.VoegTekstKaderToe("Rioolstelsel", "Voorbeeldstraat", "Blad 1", "", "", "Voorbeeld", 0, 60)
        Rioscoop.VerwerkRioscoopInput(Args(0))
    End Sub

End Module
