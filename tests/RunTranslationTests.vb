' One class, so the tests run one at a time: they share DLLPATH. The settings are in App.config.
Public Class RunTranslationTests

    ' Runs the program's own loop as Sub Main does, with lxl.dll looked for in dllFolder, closing
    ' each message box; returns how many there were.
    Private Shared Function Run(ByVal dllFolder As String, ByVal ParamArray args() As String) As Integer
        ' DLLPATH is shared static state, so each run sets it before translating, and one test's
        ' folder never carries into the next.
        ManyXML2Loc.clsRunXmlToLoc.DLLPATH = dllFolder
        Dim boxes As Integer = 0
        ' runTranslation blocks while a message box is open, and the timer's ticks still fire
        ' then, so every 100 ms any box is closed and the run can go on.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' ToList takes a snapshot first, because closing a form
                                       ' changes OpenForms while it is being looped over.
                                       For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not TypeOf f Is ManyXML2Loc.ShowForm).ToList()
                                           boxes += 1
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            ManyXML2Loc.clsRunXmlToLoc.runTranslation(args)
        End Using
        ' Forms left open after the run, ShowForm among them, are closed so the next test starts
        ' with none.
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
        Return boxes
    End Function

    ''' <summary>
    ''' Passing this to Run makes lxl.dll load from the folder the tests run from.
    ''' </summary>
    Private Shared ReadOnly StandIn As String = AppDomain.CurrentDomain.BaseDirectory

    Private Shared Function NewFolder() As String
        ' A random folder per call keeps tests from seeing each other's files.
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    <Fact>
    Public Sub ConvertsEachXmlFileIntoTheFirstFilesFolder()
        Dim first = NewFolder(), other = NewFolder()
        File.WriteAllText(Path.Combine(first, "a.xml"), "<doc><title>Hello</title></doc>")
        File.WriteAllText(Path.Combine(first, "bad.xml"), "<doc><title></doc>")
        File.WriteAllText(Path.Combine(other, "b.xml"), "<book><ch>One</ch></book>")
        File.WriteAllText(Path.Combine(first, "c.txt"), "<doc/>")

        Dim boxes = Run(StandIn, Path.Combine(first, "a.xml"), Path.Combine(first, "c.txt"), Path.Combine(first, "bad.xml"), Path.Combine(other, "b.xml"))

        ' Of the four inputs, only a.xml and b.xml are expected to convert, and both outputs go
        ' beside the first argument.
        Assert.Equal(2, boxes)
        Assert.Contains("/doc/title" & vbTab & "Hello", File.ReadAllText(Path.Combine(first, "a.loc")))
        Assert.Contains("/book/ch" & vbTab & "One", File.ReadAllText(Path.Combine(first, "b.loc")))
        Assert.False(File.Exists(Path.Combine(other, "b.loc")))
        Assert.False(File.Exists(Path.Combine(first, "c.loc")))
    End Sub

    <Fact>
    Public Sub PlainFileNameIsConvertedIntoTheCurrentFolder()
        Dim folder = NewFolder(), current = Environment.CurrentDirectory
        File.WriteAllText(Path.Combine(folder, "a.xml"), "<a>Hi</a>")
        ' A plain name is resolved against the current directory, which Finally restores even if
        ' the run throws.
        Environment.CurrentDirectory = folder
        Try
            Run(StandIn, "a.xml")
        Finally
            Environment.CurrentDirectory = current
        End Try

        Assert.Contains("/a" & vbTab & "Hi", File.ReadAllText(Path.Combine(folder, "a.loc")))
    End Sub

    <Fact>
    Public Sub LocatorNoTurnsUnderscoresIntoDots()
        Dim folder = NewFolder()
        File.WriteAllText(Path.Combine(folder, "x_y.xml"), "<x/>")
        File.WriteAllText(Path.Combine(folder, "z.xml"), "<z/>")

        Run(StandIn, Path.Combine(folder, "x_y.xml"), Path.Combine(folder, "z.xml"))

        ' Ordinal sorting makes the comparison independent of enumeration order: x_y.xml gives
        ' x.y, while z.xml gives z.loc.
        Assert.Equal({"x.y", "x_y.xml", "z.loc", "z.xml"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub MissingLxlDllIsReportedAndNothingIsWritten()
        Dim folder = NewFolder()
        File.WriteAllText(Path.Combine(folder, "a.xml"), "<a/>")

        ' A new empty folder holds no lxl.dll, so exactly one box is expected and no output file
        ' appears.
        Assert.Equal(1, Run(NewFolder(), Path.Combine(folder, "a.xml")))
        Assert.Equal({"a.xml"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)))
    End Sub

End Class
