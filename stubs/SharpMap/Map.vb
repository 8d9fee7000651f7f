' Stand-in for SharpMap, the map renderer, which no package served here holds. Only the members
' that KamuMap's MapLib calls are here. The map, layers, styles and theme hold what they are given
' so a caller can read it back; nothing is drawn, and no tile or WMS address is ever contacted.
' The PostGIS provider reads its table from a real PostgreSQL server through Npgsql.

Public Class Map
    Public ReadOnly Property Layers As New List(Of Global.SharpMap.Layers.Layer)
    Public ReadOnly Property BackgroundLayer As New List(Of Global.SharpMap.Layers.Layer)
End Class

Namespace Layers

    Public MustInherit Class Layer
        Public Property LayerName As String
        Public Property SRID As Integer
        Public Property MinVisible As Double
        Public Property MaxVisible As Double = Double.MaxValue
        Public Property Enabled As Boolean = True
        Public Property CoordinateTransformation As ICoordinateTransformation
        Public Property ReverseCoordinateTransformation As ICoordinateTransformation

        Protected Sub New(layerName As String)
            Me.LayerName = layerName
        End Sub
    End Class

    Public Class VectorLayer
        Inherits Layer
        Implements IDisposable

        Public Property DataSource As Data.Providers.IProvider
        Public Property Style As New Styles.VectorStyle
        Public Property Theme As Rendering.Thematics.ITheme

        Public Sub New(layerName As String)
            MyBase.New(layerName)
        End Sub

        ' Nothing is held open: the PostGIS stand-in reads its rows when it is made.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class LabelLayer
        Inherits Layer

        Public Property DataSource As Data.Providers.IProvider
        Public Property Style As Styles.LabelStyle
        Public Property LabelColumn As String
        Public Property TextRenderingHint As Text.TextRenderingHint
        Public Property SmoothingMode As Drawing2D.SmoothingMode

        Public Sub New(layerName As String)
            MyBase.New(layerName)
        End Sub
    End Class

    Public Class TileLayer
        Inherits Layer

        Public ReadOnly Property TileSource As BruTile.ITileSource

        Public Sub New(tileSource As BruTile.ITileSource, layerName As String)
            MyBase.New(layerName)
            Me.TileSource = tileSource
        End Sub
    End Class

    Public Class TileAsyncLayer
        Inherits TileLayer

        Public Sub New(tileSource As BruTile.ITileSource, layerName As String)
            MyBase.New(tileSource, layerName)
        End Sub
    End Class

    Public Class WmsLayer
        Inherits Layer

        Public ReadOnly Property Url As String
        Public ReadOnly Property LayerList As New List(Of String)
        Public Property ImageFormat As String
        Public Property ContinueOnError As Boolean
        Public Property TimeOut As Integer

        ''' <summary>
        ''' SharpMap's WmsLayer reads the server's capabilities from this url when it is made, and
        ''' checks names given to AddLayer and formats given to SetImageFormat against them. This
        ''' stub only keeps the url and accepts any name or format, so a wrong address or layer name
        ''' never fails here.
        ''' </summary>
        Public Sub New(layerName As String, url As String)
            MyBase.New(layerName)
            Me.Url = url
        End Sub

        Public Sub AddLayer(name As String)
            LayerList.Add(name)
        End Sub

        Public Sub SetImageFormat(mimeType As String)
            ImageFormat = mimeType
        End Sub
    End Class

End Namespace

Namespace Styles

    Public Interface IStyle
    End Interface

    Public Class VectorStyle
        Implements IStyle

        Public Property Fill As Brush
        Public Property Outline As Pen
        Public Property EnableOutline As Boolean
        Public Property Line As New Pen(Color.Black, 1)
        Public Property PointColor As Brush
        Public Property PointSize As Single
    End Class

    Public Class LabelStyle
        Implements IStyle

        Public Enum HorizontalAlignmentEnum
            Left
            Center
            Right
        End Enum

        Public Enum VerticalAlignmentEnum
            Bottom
            Middle
            Top
        End Enum

        Public Property ForeColor As Color
        Public Property Font As Font
        Public Property HorizontalAlignment As HorizontalAlignmentEnum
        Public Property VerticalAlignment As VerticalAlignmentEnum
        Public Property Offset As PointF
        Public Property Halo As Pen
    End Class

End Namespace

Namespace Rendering.Thematics

    Public Interface ITheme
    End Interface

    Public Class UniqueValuesTheme(Of T)
        Implements ITheme

        Public ReadOnly Property AttributeName As String
        Public ReadOnly Property StyleMap As Dictionary(Of T, Styles.IStyle)
        Public ReadOnly Property DefaultStyle As Styles.IStyle

        Public Sub New(attributeName As String, styleMap As Dictionary(Of T, Styles.IStyle), defaultStyle As Styles.IStyle)
            Me.AttributeName = attributeName
            Me.StyleMap = styleMap
            Me.DefaultStyle = defaultStyle
        End Sub
    End Class

End Namespace
