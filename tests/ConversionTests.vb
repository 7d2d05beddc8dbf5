' The tests share MainModule's noGUI and mainForm, so they stay in this one class and run in turn.
Public Class ConversionTests
    ''' <summary>
    ''' Every instance makes its own randomly named folder under the temp path, and xUnit builds a
    ''' new instance for each test, so no test reads files another test wrote.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly factory As New GeometryFactory()

    ''' <summary>Writes a shapefile of the geometries, each with a NAME and a POP field.</summary>
    Private Function WriteShapefile(ByVal name As String, ByVal ParamArray shapes As Geometry()) As String
        ' Values are picked by each shape's position, so at most four shapes can be written. The
        ' comma in "north, upper" checks that the .pat quotes fields that hold commas.
        Dim names = {"west", "east", "north, upper", "island"}
        Dim pops = {120, 80, 45, 7}
        Dim shpPath = Path.Combine(folder, name & ".shp")
        Shapefile.WriteAllFeatures(shapes.Select(Function(shape, i) New Feature(shape, New AttributesTable From {{"NAME", names(i)}, {"POP", pops(i)}})), shpPath)
        Return shpPath
    End Function

    ''' <summary>West and east side by side, north along the top of both, and an island apart.</summary>
    Private Function WriteGrid() As String
        ' Envelope takes minX, maxX, minY, maxY. West and east are 10 by 10 and north is 20 by 5,
        ' so each has area 100. The 2 by 2 island, with area 4, touches none of them.
        Return WriteShapefile("grid", factory.ToGeometry(New Envelope(0, 10, 0, 10)), factory.ToGeometry(New Envelope(10, 20, 0, 10)),
                              factory.ToGeometry(New Envelope(0, 20, 10, 15)), factory.ToGeometry(New Envelope(30, 32, 0, 2)))
    End Function

    ''' <summary>Runs the command line's conversion and gives what it printed.</summary>
    Private Function RunFromCommandLine(ByVal shpPath As String, ByVal aatPath As String) As String
        Dim output As New StringWriter()
        ' The output is not restored afterwards, so the returned text holds only what this run
        ' printed, because each call makes a new writer.
        Console.SetOut(output)
        noGUI = True
        RunProcess(shpPath, aatPath)
        Return output.ToString()
    End Function

    <Fact>
    Public Sub ConversionWritesContiguitiesAndAttributes()
        Dim shpPath = WriteGrid()
        ' The .aat is given as the relative "grid.aat", so the current directory decides where the
        ' .aat and .pat land.
        Directory.SetCurrentDirectory(folder)

        Assert.Contains("Completed. Time elapsed: ", RunFromCommandLine(shpPath, "grid.aat"))

        ' Each line is id, id and the shared boundary length, and id 4 takes the boundary that no
        ' other polygon shares. West has perimeter 40, minus 10 shared with east and 10 shared
        ' with north, giving 20. North has 50 − 10 − 10 = 30. The island keeps its whole 8.
        Assert.Equal({"0,1,10", "0,2,10", "0,4,20", "1,2,10", "1,4,20", "2,4,30", "3,4,8"}, File.ReadAllLines(Path.Combine(folder, "grid.aat")))
        ' The extra row with id 4 has an empty NAME, a POP of 0 and an area of -1, which marks it
        ' as not one of the shapefile's polygons.
        Assert.Equal({"AZM_ID,NAME,POP,AZM_Area", "0,west,120,100", "1,east,80,100", "2,""north, upper"",45,100", "3,island,7,4", "4,"""",0,-1"},
                     File.ReadAllLines(Path.Combine(folder, "grid.pat")))
    End Sub

    <Fact>
    Public Sub WindowRunsTheConversionOnGo()
        noGUI = False
        mainForm = New InputForm()
        mainForm.Show()
        mainForm.tbx_ShpFilePath.Text = WriteGrid()
        mainForm.tbx_AATFilePath.Text = Path.Combine(folder, "grid.aat")

        ' The asserts follow straight after the click, so this test needs the handler to finish
        ' the conversion before PerformClick returns.
        mainForm.Button1.PerformClick()

        Assert.StartsWith("Completed. Time elapsed: ", mainForm.lblStatusText.Text)
        Assert.Equal(7, File.ReadAllLines(Path.Combine(folder, "grid.aat")).Length)
        Assert.Equal(6, File.ReadAllLines(Path.Combine(folder, "grid.pat")).Length)
        mainForm.Close()
    End Sub

    <Fact>
    Public Sub MistakesAreReportedAndStopTheConversion()
        Dim gridPath = WriteGrid()

        Assert.Contains("Can't find the input SHP file", RunFromCommandLine(Path.Combine(folder, "none.shp"), Path.Combine(folder, "a.aat")))
        Assert.Contains("does not exist", RunFromCommandLine(gridPath, Path.Combine(folder, "none", "a.aat")))
        Assert.Contains("does not have an AAT extension", RunFromCommandLine(gridPath, Path.Combine(folder, "a.txt")))
        ' Each of the three input mistakes must stop the run before any "a." output is created.
        Assert.Empty(Directory.GetFiles(folder, "a.*"))

        Dim linePath = WriteShapefile("line", factory.CreateLineString({New Coordinate(0, 0), New Coordinate(5, 5)}))
        Assert.Contains("Expecting a shapefile with a polygon geometry", RunFromCommandLine(linePath, Path.Combine(folder, "line.aat")))
        ' The .aat is expected to exist but be empty, so it is created before the geometry type is
        ' rejected.
        Assert.Empty(File.ReadAllLines(Path.Combine(folder, "line.aat")))

        ' The .dbf is deleted only after the checks above that reused the grid. Without it the
        ' .aat must still be written in full, with 7 lines, while no .pat appears.
        File.Delete(Path.ChangeExtension(gridPath, "dbf"))
        Assert.Contains("Can't find the input DBF attribute file", RunFromCommandLine(gridPath, Path.Combine(folder, "nodbf.aat")))
        Assert.Equal(7, File.ReadAllLines(Path.Combine(folder, "nodbf.aat")).Length)
        Assert.False(File.Exists(Path.Combine(folder, "nodbf.pat")))
    End Sub
End Class
