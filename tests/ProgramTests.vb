''' <summary>
''' The program's jobs, run in its output folder, which holds the template and the exe. The
''' generator compiles through vbnc, so stubs/ must be on PATH, and the form needs a display.
''' </summary>
Public Class ProgramTests
    Private ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory

    <Fact>
    Public Sub ProgramStartsAndStaysUp()
        Using p = Process.Start(New ProcessStartInfo("mono", "WindowsApplication2.exe") With {.WorkingDirectory = Folder})
            ' WaitForExit returns False while the process is still running after five seconds,
            ' which is the pass condition; Kill then ends it before disposal.
            Assert.False(p.WaitForExit(5000))
            p.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub GenerateWritesEveryAnimalInOrder()
        ' Relative names such as final2.xml resolve against the current directory, so it is set to
        ' the output folder first.
        Environment.CurrentDirectory = Folder
        ' Removing the old output means the load below can only read a file written by this click.
        IO.File.Delete("final2.xml")
        Using form As New WindowsApplication2.Form1
            form.Show()
            CType(form.Controls("Button1"), Button).PerformClick()
        End Using
        Dim items = XDocument.Load("final2.xml").Root.Elements().ToList()
        Assert.Equal(1800, items.Count)
        Dim names = {"Elephant", "Tiger", "Crocodile", "Dog", "Chicken", "Dragon"}
        For i = 0 To items.Count - 1
            ' Names repeat in a cycle of six, so item 7 gives 7 Mod 6 = 1, Tiger; 1800 items are
            ' 300 full cycles.
            Assert.Equal(names(i Mod 6), items(i).@name)
        Next
        Assert.Equal("Tiger [ 300 kg]", items(1).Value)
    End Sub

    <Fact>
    Public Sub MissingTemplateThrows()
        ' File.ReadAllText fails on the missing path before anything is compiled.
        Assert.Throws(Of IO.FileNotFoundException)(Sub() Call New NDocs.Generator().Generate("missing.xml", "out.xml", New List(Of Object)))
    End Sub

    <Fact>
    Public Sub TemplateThatDoesNotCompileCarriesTheCompilerError()
        Dim template = IO.Path.GetTempFileName()
        IO.File.WriteAllText(template, "<a><%= NoSuchThing %></a>")
        ' Assert.Throws matches the exact type, and Generate raises a plain Exception whose
        ' message joins the compiler errors.
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New NDocs.Generator().Generate(template, "out.xml", New List(Of Object)))
        Assert.Contains("NoSuchThing", ex.Message)
    End Sub

    <Fact>
    Public Sub AnimalWithNonNumericWeightThrows()
        Assert.Throws(Of InvalidCastException)(Function() New WindowsApplication2.Animal("Tiger", "heavy"))
    End Sub
End Class
