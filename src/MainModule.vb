''' <summary>
''' Reads a polygon shapefile and writes two comma-separated files: an AAT of shared border lengths
''' between neighbouring zones, plus each zone's leftover outer boundary, and a PAT of each zone's
''' dBase attributes with its area. main runs console-only when exactly two arguments are given and
''' otherwise opens InputForm. noGUI decides whether UpdateStatus and ShowAlert write to the console
''' or to the form, so main must set it and mainForm before RunProcess runs. RunProcess computes
''' areas, envelopes and boundaries first. It then makes a pairwise contiguity pass that caches each
''' pair's result under the smaller index, and finally copies the attribute rows.
''' </summary>
Module MainModule
    Friend noGUI As Boolean
    Friend mainForm As InputForm
    ''' <summary>
    ''' Passing -1 to AttachConsole attaches to the console of the launching process, so Console
    ''' output shows in the shell that started this executable; the call's result is ignored.
    ''' </summary>
    Friend Const ATTACH_PARENT_PROCESS As Int32 = -1

    Declare Function AttachConsole Lib "kernel32.dll" (ByVal dwProcessId As Int32) As Boolean
    <STAThread()> _
    Sub main()
        AttachConsole(ATTACH_PARENT_PROCESS)

        Console.WriteLine(vbNewLine & "AZTImporter")
        Console.WriteLine("Example University")
        Console.WriteLine("Version: " & My.Application.Info.Version.ToString)
        Dim args() As String = Environment.GetCommandLineArgs
        'First element is the path to the running code so only interested in any subsequent elements
        If args.Length = 3 Then
            'Completely noGUI - no alerts anymore, just write to console
            Dim SHPPath, AATPath As String

            Try
                SHPPath = args.GetValue(1)
                AATPath = args.GetValue(2)
            Catch ex As Exception
                Console.WriteLine("Error handling the command line arguments: " & ex.Message)
                Exit Sub
            End Try

            noGUI = True

            RunProcess(SHPPath, AATPath)
        Else
            ' Any other count falls back to the GUI, and only a count above one prints the usage
            ' warning first.
            If args.Length > 1 Then
                Console.WriteLine("Incorrect number of command line arguments - expecting 2" & vbNewLine & "Expecting AZTImport.exe SHPFile AATFile")
                Console.WriteLine("Starting GUI")
            End If
            noGUI = False
            mainForm = New InputForm
            Application.Run(mainForm)
        End If

    End Sub

    Sub RunProcess(ByVal SHPFilePath As String, ByVal AATFilePath As String)
        Dim AATWriter As IO.StreamWriter = Nothing
        Dim PATWriter As IO.StreamWriter = Nothing
        Try
            'Checks
            If Not (IO.File.Exists(SHPFilePath)) Then
                ShowAlert("Can't find the input SHP file: " & SHPFilePath)
                Exit Sub
            ElseIf Not IO.Directory.Exists(IO.Path.GetDirectoryName(IO.Path.GetFullPath(AATFilePath))) Then
                ShowAlert("The output directory: " & IO.Path.GetDirectoryName(IO.Path.GetFullPath(AATFilePath)) & " does not exist")
                Exit Sub
            ElseIf IO.Path.GetExtension(AATFilePath).ToLower <> ".aat" Then
                ShowAlert("The file: " & AATFilePath & " does not have an AAT extension")
                Exit Sub
            End If

            'Operates on a single shape file
            Dim SHPReader As New GisSharpBlog.NetTopologySuite.IO.ShapefileReader(SHPFilePath)
            ' The AAT is created or truncated before the geometry type check, so a non-polygon
            ' shapefile leaves an empty AAT behind.
            AATWriter = New IO.StreamWriter(AATFilePath)

            If SHPReader.Header.ShapeType <> GisSharpBlog.NetTopologySuite.IO.ShapeGeometryType.Polygon And _
                SHPReader.Header.ShapeType <> GisSharpBlog.NetTopologySuite.IO.ShapeGeometryType.PolygonM And _
                 SHPReader.Header.ShapeType <> GisSharpBlog.NetTopologySuite.IO.ShapeGeometryType.PolygonZ And _
                  SHPReader.Header.ShapeType <> GisSharpBlog.NetTopologySuite.IO.ShapeGeometryType.PolygonZM Then

                ShowAlert("Expecting a shapefile with a polygon geometry")
                AATWriter.Close()
                Exit Sub
            End If

            ' The index of each shape in this collection becomes its zone ID in both output files.
            Dim shapes As GeoAPI.Geometries.IGeometryCollection = SHPReader.ReadAll
            Dim ShapeCount As Integer = shapes.Count
            Dim startTime As Date

            startTime = Now

            Dim i As Integer
            'Calculate areas, bounding boxes and boundaries
            UpdateStatus("Calculating MBRs")
            Dim MBRs(ShapeCount - 1) As GeoAPI.Geometries.IGeometry
            Dim Boundaries(ShapeCount - 1) As GeoAPI.Geometries.IGeometry
            Dim ShapeAreas(ShapeCount - 1) As Double

            For i = 0 To ShapeCount - 1
                ShapeAreas(i) = shapes.Geometries(i).Area
                MBRs(i) = shapes.Geometries(i).Envelope()
                Boundaries(i) = shapes.Geometries(i).Boundary
            Next

            ' shapes now holds boundaries, so Length is a perimeter and Intersection yields shared
            ' lines rather than overlapping areas.
            shapes = New GisSharpBlog.NetTopologySuite.Geometries.GeometryCollection(Boundaries)

            'Create an MBR collection for use later
            Dim mbrShps As New GisSharpBlog.NetTopologySuite.Geometries.GeometryCollection(MBRs)

            ReDim MBRs(0)
            ReDim Boundaries(0)

            Dim SharedTotal, BoundaryLen As Double

            Dim j, q As Integer
            Dim p As Integer
            Dim intersection As GeoAPI.Geometries.IGeometry
            Dim SharedLen As Double
            Dim BoundaryDic As New Generic.Dictionary(Of Integer, Generic.Dictionary(Of Integer, Double))

            'Calculate contiguities
            UpdateStatus("Calculating Contiguity (AAT file)")
            For j = 0 To ShapeCount - 1
                SharedTotal = 0
                UpdateStatus("Processing poly " & CStr(j + 1) & " of " & CStr(ShapeCount))

                For q = 0 To ShapeCount - 1
                    ' Double.MinValue means no border is known for the pair, and -1 means the
                    ' envelopes overlapped but the boundaries never met; both fail the >= 0 test
                    ' below.
                    SharedLen = Double.MinValue

                    ' Orders the pair as (p smaller, i larger), so j=5,q=2 and j=2,q=5 share the
                    ' key BoundaryDic(2)(5).
                    If j < q Then
                        p = j
                        i = q
                    Else
                        p = q
                        i = j
                    End If

                    ' A pair with j > q was measured earlier, when the outer loop was at q, and
                    ' stored under the smaller index first. Reading it back lets zone j's
                    ' SharedTotal include that shared border without intersecting again.
                    If j > q Then
                        'Can't just reuse the 'intersection' value later, we need to check whether it needs to be stored
                        'in the dictionary. Also we want to check whether it is stored already
                        If BoundaryDic.ContainsKey(p) Then
                            If BoundaryDic.Item(p).ContainsKey(i) Then
                                SharedLen = BoundaryDic.Item(p).Item(i)
                            End If
                        End If

                    ElseIf j <> q Then
                        ' The envelope test is a cheap filter: pairs whose MBRs don't overlap are
                        ' never intersected or stored, so their later lookup leaves SharedLen at
                        ' MinValue.
                        If mbrShps.Geometries(j).Intersects(mbrShps.Geometries(q)) Then
                            ' A shared edge gives a line whose Length is the border length;
                            ' touching at a single point gives length 0, which still passes >= 0
                            ' and is written.
                            intersection = shapes.Geometries(j).Intersection(shapes.Geometries(q))
                            If intersection.IsEmpty Then
                                SharedLen = -1
                            Else
                                SharedLen = intersection.Length
                            End If

                            'Store in dictionary
                            If Not BoundaryDic.ContainsKey(p) Then
                                BoundaryDic.Add(p, New Generic.Dictionary(Of Integer, Double))
                            End If
                            ' This branch runs only when j<q, so each pair is added once and Add
                            ' never sees a duplicate key.
                            BoundaryDic.Item(p).Add(i, SharedLen)
                        End If

                    End If

                    If (SharedLen >= 0) Then
                        SharedTotal = SharedTotal + SharedLen

                        ' Both zones add the length to their SharedTotal, but only the j<q side
                        ' writes it, so each neighbour pair appears once as "low,high,length".
                        If j < q Then
                            AATWriter.WriteLine(CStr(j) & "," & CStr(q) & "," & CStr(SharedLen))
                        End If
                    End If

                Next q

                ' Perimeter not shared with any zone; e.g. perimeter 10 with shared borders 4 and
                ' 3 leaves 3, written as "j,ShapeCount,3", so ShapeCount serves as the outside's
                ' ID.
                BoundaryLen = shapes.Geometries(j).Length - SharedTotal

                ' Drops leftovers under 0.001% of the perimeter; for a perimeter of 10, the
                ' leftover must exceed 0.0001.
                If BoundaryLen > 0 AndAlso (BoundaryLen / shapes.Geometries(j).Length) > 0.00001 Then
                    AATWriter.WriteLine(CStr(j) & "," & CStr(ShapeCount) & "," & CStr(BoundaryLen))
                End If

            Next j

            AATWriter.Close()

            'Write the PAT file
            UpdateStatus("Processing attributes (PAT file)")

            ' By this point the AAT is already complete, so a missing DBF only stops the PAT.
            Dim dbfPath As String = IO.Path.ChangeExtension(SHPFilePath, "dbf")
            If Not IO.File.Exists(dbfPath) Then
                ShowAlert("Can't find the input DBF attribute file: " & dbfPath)
                Exit Sub
            End If

            Dim DBFreader As New GisSharpBlog.NetTopologySuite.IO.DbaseFileReader(dbfPath)
            Dim patPath As String = IO.Path.ChangeExtension(AATFilePath, "pat")
            PATWriter = New IO.StreamWriter(patPath)

            ' The header is AZM_ID, then the dBase field names in order, then AZM_Area.
            Dim line As String = "AZM_ID,"

            'Get the headers
            For Each f As GisSharpBlog.NetTopologySuite.IO.DbaseFieldDescriptor In DBFreader.GetHeader.Fields
                line = line & f.Name & ","
            Next
            line = line & "AZM_Area"
            PATWriter.WriteLine(line)

            Dim row As ArrayList
            Dim col As String
            Dim rowCount As Integer = 0

            ' rowCount is both the output ID and the index into ShapeAreas, pairing the Nth DBF
            ' row with the Nth shape.
            For Each row In DBFreader
                line = CStr(rowCount) & ","
                For Each col In row
                    ' A value holding a comma is quoted, so it stays one column.
                    If InStr(col, ",") > 0 Then col = """" & col.Replace("""", """""") & """"
                    ' Embedded quotes are doubled, e.g. the value a "b",c becomes "a ""b"",c".
                    line = line & col & ","
                Next
                line = line & CStr(ShapeAreas(rowCount))
                PATWriter.WriteLine(line)
                rowCount = rowCount + 1
            Next

            ' The closing row describes the outside zone, using ID ShapeCount to match the AAT:
            ' empty quotes for character fields, 0 for the rest, and area -1.
            line = CStr(ShapeCount) & ","
            Dim m As Integer
            For m = 1 To DBFreader.GetHeader.NumFields
                If DBFreader.GetHeader.Fields(m - 1).DbaseType = "C" Then
                    line = line & """" & """" & ","
                Else
                    line = line & "0,"
                End If
            Next

            line = line & "-1"
            PATWriter.WriteLine(line)

            PATWriter.Close()

            UpdateStatus("Completed. Time elapsed: " & CStr(Now.Subtract(startTime).TotalSeconds) & " sec")
        Catch ex As Exception
            ShowAlert("Error during processing: " & ex.Message)
            If AATWriter IsNot Nothing Then AATWriter.Close()
            If PATWriter IsNot Nothing Then PATWriter.Close()
        End Try
    End Sub


    ''' <summary>
    ''' In GUI mode DoEvents lets the label repaint during the long loops; this branch needs
    ''' mainForm, which main sets only when it starts the GUI.
    ''' </summary>
    Sub UpdateStatus(ByVal StatusText As String)
        If noGUI Then
            Console.WriteLine(StatusText)
        Else
            mainForm.lblStatusText.Text = StatusText
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Console mode pads the message with blank lines so it stands out among the status lines.
    ''' </summary>
    Sub ShowAlert(ByVal Message As String)
        If noGUI Then
            Console.WriteLine(vbNewLine & Message & vbNewLine)
        Else
            MsgBox(Message)
        End If
    End Sub


End Module
