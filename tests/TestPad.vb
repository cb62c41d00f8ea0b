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

    Public Const Alles As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static

    ''' <summary>A property or field of a form or object, also a private one.</summary>
    Public Function Veld(Of T)(obj As Object, naam As String) As T
        Dim p = obj.GetType.GetProperty(naam, Alles)
        Return CType(If(p IsNot Nothing, p.GetValue(obj), obj.GetType.GetField(naam, Alles).GetValue(obj)), T)
    End Function

    ''' <summary>Every control under c, at any depth.</summary>
    Public Function Onder(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Onder(x)))
    End Function
End Module
