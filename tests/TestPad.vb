<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test a fresh copy of the shipped data folder as Pad.
''' </summary>
Public Module TestPad
    Public Function NieuwPad() As String
        ' Forms a previous test left open are removed without running their closing code.
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
        Dim bron = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "data")
        Dim doel = Path.Combine(Path.GetTempPath(), "logisal-" & Guid.NewGuid.ToString("N"))
        For Each bestand In Directory.GetFiles(bron, "*", SearchOption.AllDirectories)
            Dim naar = Path.Combine(doel, bestand.Substring(bron.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(naar))
            File.Copy(bestand, naar)
        Next
        Pad = doel & "\"
        instellingen = New objInstellingen
        gebruiker = New objUser
        Return doel
    End Function
End Module
