' Stand-in for the old NetTopologySuite (GisSharpBlog) shapefile and DBF readers that AZTImport
' calls. The reading is handed on to NetTopologySuite.IO.Esri.Shapefile.
Namespace GisSharpBlog.NetTopologySuite.IO

    ''' <summary>The shapefile header's shape type codes; a Z polygon (15) also carries M.</summary>
    Public Enum ShapeGeometryType
        Polygon = 5
        PolygonZ = 15
        PolygonM = 25
        PolygonZM = 15
    End Enum

    Public Class ShapefileHeader
        Public Property ShapeType As ShapeGeometryType
    End Class

    ''' <summary>Reads the .shp file alone; the .dbf is left to DbaseFileReader.</summary>
    Public Class ShapefileReader
        Private ReadOnly path As String

        Public ReadOnly Property Header As New ShapefileHeader

        Public Sub New(ByVal path As String)
            Me.path = path
            Header.ShapeType = CType(Shapefile.GetShapeType(path), ShapeGeometryType)
        End Sub

        ''' <summary>The shapes in file order.</summary>
        Public Function ReadAll() As IGeometryCollection
            Dim shapes As New List(Of IGeometry)
            Using stream = System.IO.File.OpenRead(path), reader = Shp.Shp.OpenRead(stream, Nothing)
                For Each shape In reader
                    shapes.Add(New Geometry(shape))
                Next
            End Using
            Return New GeometryCollection(shapes.ToArray())
        End Function
    End Class

    Public Class DbaseFieldDescriptor
        Public Property Name As String
        ''' <summary>The DBF's type letter, such as "C" for character and "N" for numeric.</summary>
        Public Property DbaseType As Char
    End Class

    Public Class DbaseFileHeader
        Public ReadOnly Property Fields As New List(Of DbaseFieldDescriptor)

        Public ReadOnly Property NumFields As Integer
            Get
                Return Fields.Count
            End Get
        End Property
    End Class

    ''' <summary>Enumerates the records, each an ArrayList of its values in field order.</summary>
    Public Class DbaseFileReader
        Implements IEnumerable

        Private ReadOnly path As String
        Private ReadOnly header As New DbaseFileHeader

        Public Sub New(ByVal path As String)
            Me.path = path
            Using reader As New Dbf.DbfReader(path)
                For Each field In reader.Fields
                    header.Fields.Add(New DbaseFieldDescriptor With {.Name = field.Name, .DbaseType = ChrW(field.FieldType)})
                Next
            End Using
        End Sub

        Public Function GetHeader() As DbaseFileHeader
            Return header
        End Function

        Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Using reader As New Dbf.DbfReader(path)
                Do While reader.Read()
                    Yield New ArrayList(reader.Fields.GetValues())
                Loop
            End Using
        End Function
    End Class

End Namespace
