' Stand-in for the old NetTopologySuite (GisSharpBlog) and GeoAPI geometry types that AZTImport
' calls. Each member hands its work on to NetTopologySuite 2.
Namespace GeoAPI.Geometries

    Public Interface IGeometry
        ReadOnly Property Area As Double
        ReadOnly Property Envelope As IGeometry
        ReadOnly Property Boundary As IGeometry
        ReadOnly Property Length As Double
        ReadOnly Property IsEmpty As Boolean
        Function Intersects(ByVal other As IGeometry) As Boolean
        Function Intersection(ByVal other As IGeometry) As IGeometry
    End Interface

    ''' <summary>
    ''' Unlike the GeoAPI interface it imitates, which extends IGeometry, this one has only Count
    ''' and Geometries, so a collection from this stub has no area, envelope or intersection of its
    ''' own.
    ''' </summary>
    Public Interface IGeometryCollection
        ReadOnly Property Count As Integer
        ReadOnly Property Geometries As IGeometry()
    End Interface

End Namespace

Namespace GisSharpBlog.NetTopologySuite.Geometries

    ''' <summary>An IGeometry over a NetTopologySuite 2 geometry.</summary>
    Public Class Geometry
        Implements IGeometry

        Private ReadOnly inner As Global.NetTopologySuite.Geometries.Geometry

        Public Sub New(ByVal inner As Global.NetTopologySuite.Geometries.Geometry)
            Me.inner = inner
        End Sub

        Public ReadOnly Property Area As Double Implements IGeometry.Area
            Get
                Return inner.Area
            End Get
        End Property

        Public ReadOnly Property Envelope As IGeometry Implements IGeometry.Envelope
            Get
                Return New Geometry(inner.Envelope)
            End Get
        End Property

        Public ReadOnly Property Boundary As IGeometry Implements IGeometry.Boundary
            Get
                Return New Geometry(inner.Boundary)
            End Get
        End Property

        Public ReadOnly Property Length As Double Implements IGeometry.Length
            Get
                Return inner.Length
            End Get
        End Property

        Public ReadOnly Property IsEmpty As Boolean Implements IGeometry.IsEmpty
            Get
                Return inner.IsEmpty
            End Get
        End Property

        Public Function Intersects(ByVal other As IGeometry) As Boolean Implements IGeometry.Intersects
            Return inner.Intersects(CType(other, Geometry).inner)
        End Function

        Public Function Intersection(ByVal other As IGeometry) As IGeometry Implements IGeometry.Intersection
            Return New Geometry(inner.Intersection(CType(other, Geometry).inner))
        End Function
    End Class

    Public Class GeometryCollection
        Implements IGeometryCollection

        Private ReadOnly items As IGeometry()

        Public Sub New(ByVal geometries As IGeometry())
            items = geometries
        End Sub

        Public ReadOnly Property Count As Integer Implements IGeometryCollection.Count
            Get
                Return items.Length
            End Get
        End Property

        Public ReadOnly Property Geometries As IGeometry() Implements IGeometryCollection.Geometries
            Get
                Return items
            End Get
        End Property
    End Class

End Namespace
