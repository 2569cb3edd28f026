' Reads a written drawing back as group-code/value line pairs.
Friend Module Dxf

    Function NieuwPad() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".dxf")
    End Function

    ' One record per group 0, holding its group codes and values; a repeated code keeps its last value.
    Function Records(Pad As String) As List(Of Dictionary(Of String, String))
        Dim Regels = IO.File.ReadAllLines(Pad)
        Dim Lijst As New List(Of Dictionary(Of String, String))
        For i = 0 To Regels.Length - 2 Step 2
            If Regels(i).Trim() = "0" Then Lijst.Add(New Dictionary(Of String, String))
            Lijst(Lijst.Count - 1)(Regels(i).Trim()) = Regels(i + 1)
        Next
        Return Lijst
    End Function

    ' The records between SECTION (group 2 = Naam) and its ENDSEC, optionally only those of one type.
    Function Sectie(Pad As String, Naam As String, Optional Type As String = Nothing) As List(Of Dictionary(Of String, String))
        Dim Alle = Records(Pad)
        Dim Start = Alle.FindIndex(Function(r) r("0") = "SECTION" AndAlso r("2") = Naam)
        Dim Eind = Alle.FindIndex(Start, Function(r) r("0") = "ENDSEC")
        Return Alle.GetRange(Start + 1, Eind - Start - 1).Where(Function(r) Type Is Nothing OrElse r("0") = Type).ToList()
    End Function

    Function Soorten(Lijst As List(Of Dictionary(Of String, String))) As String()
        Return Lijst.Select(Function(r) r("0")).ToArray()
    End Function

End Module
