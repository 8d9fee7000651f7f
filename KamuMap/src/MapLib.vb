' Turns layer, label and thematic definitions into SharpMap layers, and adds web tile, WMS and
' PostGIS sources to a map. Each vector, WMS and PostGIS layer built here gets a transformation
' from geographic WGS 84 to the spherical Mercator system from GetEPSG900913, plus the reverse, so
' data stored in degrees is drawn in the metres the tile backgrounds use. CreateNodeTree reads a
' project XML file into a tree whose child nodes carry each row's values in their Tag.
' CreateLabelLayer needs the vector layer it labels to be built first, since it reuses that
' layer's data source, transformations, SRID and visibility range. PostgreSQL connection settings
' go to and come from the per-user VB settings store.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO

Imports BruTile
Imports BruTile.Web
Imports SharpMap
Imports SharpMap.Layers
Imports SharpMap.Data
Imports SharpMap.Data.Providers
Imports SharpMap.Styles
Imports SharpMap.Rendering.Thematics
Imports ProjNet
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations


Public Class MapLib

    ''' <summary>
    ''' Describes one shapefile layer. Type picks the styling branch in CreateSharpMapVectorLayer
    ''' and matches the project XML table names SHPRegion, SHPLine, SHPPoint or SHPText. Any other
    ''' value leaves SharpMap's default style in place.
    ''' </summary>
    Public Class LayerDefinition
        Public Type As String
        Public Name As String
        Public Open As Boolean
        ''' <summary>
        ''' Path of the shapefile that CreateSharpMapVectorLayer opens.
        ''' </summary>
        Public File As String
        ''' <summary>
        ''' For regions, OutColor draws the outline and FillColor the interior. Lines and points
        ''' take their colour from FillColor alone, and Size is the pen width or the point size.
        ''' </summary>
        Public OutColor As Drawing.Color
        Public FillColor As Drawing.Color
        Public Size As Single
        ''' <summary>
        ''' This scale range is copied unchanged onto the SharpMap layer, and it is the outer bound
        ''' that CreateLabelLayer narrows label visibility to.
        ''' </summary>
        Public MinVisible As Double
        Public MaxVisible As Double
        Public Label As LabelDefinition
        ''' <summary>
        ''' VB Collection of ThematicDefinition items. When it holds any, region layers are drawn by
        ''' a unique-values theme instead of one fixed style.
        ''' </summary>
        Public Thematics As New Collection
    End Class
    ''' <summary>
    ''' Label settings for one attribute column. A HaloSize of zero or less means no halo, and
    ''' MinVisible/MaxVisible are intersected with the labelled layer's own range.
    ''' </summary>
    Public Class LabelDefinition
        Public LabelColumn As String
        Public Open As Boolean
        Public LabelColor As Drawing.Color
        Public LabelSize As Single
        Public HaloColor As Drawing.Color
        Public HaloSize As Single
        Public MinVisible As Double
        Public MaxVisible As Double
    End Class
    ''' <summary>
    ''' One entry of a unique-values theme. ThematicColumn is the attribute that is read,
    ''' ThematicLayer is the attribute value this style applies to, and FillColor is its fill.
    ''' </summary>
    Public Class ThematicDefinition
        Public ThematicColumn As String
        Public ThematicLayer As String
        Public Open As Boolean
        Public OutColor As Drawing.Color
        Public FillColor As Drawing.Color
        Public LineWidth As Single
    End Class
    ''' <summary>
    ''' Connection fields persisted through GetSetting/SaveSetting under the KamuMap application's
    ''' PostGreSQL section. Port is kept as text.
    ''' </summary>
    Public Class PostGreSQLConnection
        Public Host As String
        Public Database As String
        Public Port As String
        Public User As String
        Public Password As String
        Public SavePassword As Boolean
        ''' <summary>
        ''' Returns a new instance filled from the stored settings and ignores the fields of the
        ''' instance it is called on. Missing keys read as empty strings.
        ''' </summary>
        Public Function GetLicenseRegistryPostGreSQLConnection() As MapLib.PostGreSQLConnection
            Dim _PostGreSQLConnection As New MapLib.PostGreSQLConnection
            Try
                _PostGreSQLConnection.Host = GetSetting("KamuMap", "PostGreSQL", "Host", "")
                _PostGreSQLConnection.Database = GetSetting("KamuMap", "PostGreSQL", "Database", "")
                _PostGreSQLConnection.Port = GetSetting("KamuMap", "PostGreSQL", "Port", "")
                _PostGreSQLConnection.User = GetSetting("KamuMap", "PostGreSQL", "User", "")
                _PostGreSQLConnection.Password = GetSetting("KamuMap", "PostGreSQL", "Password", "")
                ' An unset key gives an empty string, which cannot convert to Boolean, so it maps
                ' to False. Otherwise the stored text, which SaveSetting writes as True or False,
                ' converts back implicitly.
                If GetSetting("KamuMap", "PostGreSQL", "SavePassword", "") = String.Empty Then
                    _PostGreSQLConnection.SavePassword = False
                Else
                    _PostGreSQLConnection.SavePassword = GetSetting("KamuMap", "PostGreSQL", "SavePassword", "")
                End If

            Catch ex As Exception
            End Try
            ' If reading fails part-way, for example on a SavePassword value that is not a
            ' Boolean, the exception is swallowed. The fields set so far are returned and the rest
            ' keep their defaults.
            Return _PostGreSQLConnection
        End Function
        ''' <summary>
        ''' Writes each field of the passed object, overwriting earlier values. Errors are
        ''' swallowed, so a failed save goes unnoticed.
        ''' </summary>
        Public Sub SaveLicenseRegistryPostGreSQLConnection(ByVal _PostGreSQLConnection As MapLib.PostGreSQLConnection)
            Try
                SaveSetting("KamuMap", "PostGreSQL", "Host", _PostGreSQLConnection.Host)
                SaveSetting("KamuMap", "PostGreSQL", "Database", _PostGreSQLConnection.Database)
                SaveSetting("KamuMap", "PostGreSQL", "Port", _PostGreSQLConnection.Port)
                SaveSetting("KamuMap", "PostGreSQL", "User", _PostGreSQLConnection.User)
                SaveSetting("KamuMap", "PostGreSQL", "Password", _PostGreSQLConnection.Password)
                ' The Boolean is stored as its string form, which
                ' GetLicenseRegistryPostGreSQLConnection converts back.
                SaveSetting("KamuMap", "PostGreSQL", "SavePassword", _PostGreSQLConnection.SavePassword)
            Catch ex As Exception
            End Try
        End Sub
    End Class
    Public AktifProje As String
    ''' <summary>
    ''' Returns degrees, two-digit minutes and seconds to four decimals, with no space between the
    ''' minutes and seconds parts.
    ''' </summary>
    Public Function DMS(Degree As Double) As String
        Dim Derece, Dakika As Integer
        Dim Saniye As Double
        ' The value is rounded once to the 0.0001" shown, then Int rounds down to split the whole
        ' degrees and minutes from it. For example, 41.2575 is 148527" = 41° 927" = 41° 15' 27", and
        ' 41.3 is 41° 18' 00" rather than 41° 17' 60".
        Saniye = Math.Round(Degree * 3600, 4)
        ' Int rounds toward minus infinity, so for negative input the degree part is one lower and
        ' the minutes and seconds stay positive. For -41.5: Saniye is -149400, Derece is -42, and
        ' 1800" remain, giving -42° 30'00.0000".
        Derece = Int(Saniye / 3600)
        Saniye -= Derece * 3600
        Dakika = Int(Saniye / 60)
        Saniye -= Dakika * 60

        Return Derece.ToString + "° " + Dakika.ToString("00") + "'" + Saniye.ToString("00.0000") + """"
    End Function
    ''' <summary>
    ''' Builds the spherical Mercator system used by web tile maps. Because semi_minor equals
    ''' semi_major, the ellipsoid is a sphere of radius 6378137 m; the origin is at the equator and
    ''' Greenwich, with unit scale and no false offsets. The system is rebuilt on each call.
    ''' </summary>
    Public Function GetEPSG900913(csFact As ProjNet.CoordinateSystems.CoordinateSystemFactory) As ProjNet.CoordinateSystems.ProjectedCoordinateSystem
        Dim parameters As New List(Of ProjNet.CoordinateSystems.ProjectionParameter)
        parameters.Add(New ProjNet.CoordinateSystems.ProjectionParameter("semi_major", 6378137))
        parameters.Add(New ProjNet.CoordinateSystems.ProjectionParameter("semi_minor", 6378137))
        parameters.Add(New ProjNet.CoordinateSystems.ProjectionParameter("latitude_of_origin", 0))
        parameters.Add(New ProjNet.CoordinateSystems.ProjectionParameter("central_meridian", 0))
        parameters.Add(New ProjNet.CoordinateSystems.ProjectionParameter("scale_factor", 1))
        parameters.Add(New ProjNet.CoordinateSystems.ProjectionParameter("false_easting", 0))
        parameters.Add(New ProjNet.CoordinateSystems.ProjectionParameter("false_northing", 0))

        Dim mercProj As ProjNet.CoordinateSystems.IProjection = csFact.CreateProjection("Google Mercator", "mercator_1sp", parameters)

        ' The geographic part lists its axes north then east, while the projected system below
        ' lists east then north.
        Dim geoCs As ProjNet.CoordinateSystems.GeographicCoordinateSystem = csFact.CreateGeographicCoordinateSystem("WGS 84",
                                                                                                                    ProjNet.CoordinateSystems.AngularUnit.Degrees,
                                                                                                                    ProjNet.CoordinateSystems.HorizontalDatum.WGS84,
                                                                                                                    ProjNet.CoordinateSystems.PrimeMeridian.Greenwich,
                                                                                                                    New ProjNet.CoordinateSystems.AxisInfo("north", ProjNet.CoordinateSystems.AxisOrientationEnum.North),
                                                                                                                    New ProjNet.CoordinateSystems.AxisInfo("east", ProjNet.CoordinateSystems.AxisOrientationEnum.East))
        Dim projectedCs As ProjNet.CoordinateSystems.ProjectedCoordinateSystem = csFact.CreateProjectedCoordinateSystem("Google Mercator",
                                                                                                                        geoCs, mercProj, ProjNet.CoordinateSystems.LinearUnit.Metre,
                                                                                                                        New ProjNet.CoordinateSystems.AxisInfo("East", ProjNet.CoordinateSystems.AxisOrientationEnum.East),
                                                                                                                        New ProjNet.CoordinateSystems.AxisInfo("North", ProjNet.CoordinateSystems.AxisOrientationEnum.North))
        Return projectedCs
    End Function
    ''' <summary>
    ''' Builds a northern-hemisphere WGS 84 UTM system for the given zone, using its own factory and
    ''' ellipsoid. The zone number is not range-checked.
    ''' </summary>
    Public Function CreateUtmProjection(ByVal utmZone As Integer) As ProjNet.CoordinateSystems.ProjectedCoordinateSystem
        'NOTE: these can be found as allready created projections in the ProjNet.CoordinateSystems.ProjectedCoordinateSystem class
        'but as an example on how to create projections, this method crates a new UTM Zone projection

        ' Create COordinateSystemFactory
        Dim oFactory As New ProjNet.CoordinateSystems.CoordinateSystemFactory

        ' Create ellipsoid 
        Dim oEllipse As ProjNet.CoordinateSystems.Ellipsoid = oFactory.CreateFlattenedSphere("WGS 84", 6378137, 298.257223563, ProjNet.CoordinateSystems.LinearUnit.Metre)

        ' Create datum
        Dim oDatum As ProjNet.CoordinateSystems.HorizontalDatum = oFactory.CreateHorizontalDatum("WGS_1984", ProjNet.CoordinateSystems.DatumType.HD_Geocentric, oEllipse, Nothing)

        ' Create geographic coordinate system (CS)
        Dim oGeogCS As ProjNet.CoordinateSystems.GeographicCoordinateSystem = oFactory.CreateGeographicCoordinateSystem("WGS 84", ProjNet.CoordinateSystems.AngularUnit.Degrees, oDatum, ProjNet.CoordinateSystems.PrimeMeridian.Greenwich, New ProjNet.CoordinateSystems.AxisInfo("Lon", ProjNet.CoordinateSystems.AxisOrientationEnum.East), New ProjNet.CoordinateSystems.AxisInfo("Lat", ProjNet.CoordinateSystems.AxisOrientationEnum.North))

        'Create projection
        Dim oParams As New List(Of ProjNet.CoordinateSystems.ProjectionParameter)()
        oParams.Add(New ProjNet.CoordinateSystems.ProjectionParameter("latitude_of_origin", 0))
        ' The zone's central meridian is 6 × zone − 183 degrees: zone 1 gives −177, zone 35 gives
        ' 27 and zone 60 gives 177.
        oParams.Add(New ProjNet.CoordinateSystems.ProjectionParameter("central_meridian", -183 + (6 * utmZone))) 'Correct algo for any zone.
        oParams.Add(New ProjNet.CoordinateSystems.ProjectionParameter("scale_factor", 0.9996))
        ' The 500000 m false easting keeps eastings positive across the zone. A false northing of
        ' 0 and the N suffix in the name make this the northern-hemisphere form.
        oParams.Add(New ProjNet.CoordinateSystems.ProjectionParameter("false_easting", 500000))
        oParams.Add(New ProjNet.CoordinateSystems.ProjectionParameter("false_northing", 0))
        Dim oProjection As ProjNet.CoordinateSystems.IProjection = oFactory.CreateProjection("Transverse Mercator", "Transverse_Mercator", oParams)

        ' Create projection coordinate system
        Dim oUTM As ProjNet.CoordinateSystems.ProjectedCoordinateSystem = oFactory.CreateProjectedCoordinateSystem("WGS 84 / UTM zone " + utmZone.ToString() + "N", oGeogCS, oProjection, ProjNet.CoordinateSystems.LinearUnit.Metre, New ProjNet.CoordinateSystems.AxisInfo("East", ProjNet.CoordinateSystems.AxisOrientationEnum.East), New ProjNet.CoordinateSystems.AxisInfo("North", ProjNet.CoordinateSystems.AxisOrientationEnum.North))

        Return oUTM
    End Function
    ''' <summary>
    ''' Adds an asynchronously loading OpenStreetMap tile layer to the map's background layers.
    ''' </summary>
    Private Sub InitializeMapOsm(ByVal _Map As Map)
        Dim layTile As TileAsyncLayer = New TileAsyncLayer(New BruTile.Web.OsmTileSource(), "TileLayer - OSM")
        _Map.BackgroundLayer.Add(layTile)
    End Sub

    ''' <summary>
    ''' Builds a Bing tile source for the given map type from BruTile's staging request URL and adds
    ''' it as a background tile layer named after the type.
    ''' </summary>
    Private Sub InitializeMapBing(ByVal _Map As Map, ByVal mt As BruTile.Web.BingMapType)
        Dim ts As ITileSource = New BruTile.Web.BingTileSource(BingRequest.UrlBingStaging, String.Empty, mt)
        Dim layBing As TileLayer = New TileLayer(ts, "TileLayer - Bing " + mt.ToString())
        _Map.BackgroundLayer.Add(layBing)
    End Sub
    ''' <summary>
    ''' Unlike the OSM and Bing helpers, this adds to the map's Layers list. Hybrid is built as two
    ''' layers, satellite first and then labels, so the labels draw over the imagery.
    ''' </summary>
    Private Sub InitializeMapGoogle(ByVal _Map As Map, ByVal mt As BruTile.Web.GoogleMapType)
        Dim ts As ITileSource
        Dim layTile As TileLayer

        If mt = GoogleMapType.GoogleHybrid Then
            ts = New BruTile.Web.GoogleTileSource(New BruTile.Web.GoogleRequest(BruTile.Web.GoogleMapType.GoogleSatellite))
            layTile = New SharpMap.Layers.TileLayer(ts, "TileLayer - " + GoogleMapType.GoogleSatellite.ToString())
            _Map.Layers.Add(layTile)
            ts = New BruTile.Web.GoogleTileSource(New BruTile.Web.GoogleRequest(BruTile.Web.GoogleMapType.GoogleLabels))
            ' mt is switched here so the second layer's name reads GoogleLabels rather than
            ' GoogleHybrid.
            mt = BruTile.Web.GoogleMapType.GoogleLabels
        Else
            ts = New BruTile.Web.GoogleTileSource(New BruTile.Web.GoogleRequest(mt))
        End If
        layTile = New SharpMap.Layers.TileLayer(ts, "TileLayer - " + mt.ToString())
        _Map.Layers.Add(layTile)

    End Sub
    ''' <summary>
    ''' Maps a numeric background choice to a tile source: 1 is OSM, 2 to 4 are Bing roads, aerial
    ''' and hybrid, and 5 to 9 are Google map, satellite, hybrid, terrain and labels. Any other
    ''' value, 0 included, adds nothing. Calls add layers without removing earlier ones.
    ''' </summary>
    Public Sub AddBackgroundLayer(ByVal _Map As SharpMap.Map, ByVal _BackGroundMapType As Single)
        Select Case _BackGroundMapType
            Case 1
                InitializeMapOsm(_Map)
            Case 2
                InitializeMapBing(_Map, BingMapType.Roads)
            Case 3
                InitializeMapBing(_Map, BingMapType.Aerial)
            Case 4
                InitializeMapBing(_Map, BingMapType.Hybrid)
            Case 5
                InitializeMapGoogle(_Map, GoogleMapType.GoogleMap)
            Case 6
                InitializeMapGoogle(_Map, GoogleMapType.GoogleSatellite)
            Case 7
                InitializeMapGoogle(_Map, GoogleMapType.GoogleHybrid)
            Case 8
                InitializeMapGoogle(_Map, GoogleMapType.GoogleTerrain)
            Case 9
                InitializeMapGoogle(_Map, GoogleMapType.GoogleLabels)
        End Select
    End Sub
    ''' <summary>
    ''' Adds a PostGIS-backed region layer. _LayerName serves both as the layer's name and as the
    ''' table passed to the PostGIS provider. The geometry is taken as geographic WGS 84 and
    ''' projected to spherical Mercator for drawing.
    ''' </summary>
    Public Sub AddPostgreRegionLayer(ByVal _Map As SharpMap.Map, ByVal _MyPostgresConnectionString As String, _
                                       ByVal _LayerName As String, _
                                       ByVal _geometryColumn As String, _
                                       ByVal _idColumn As String, _
                                        ByVal _FillBrush As Brush, _
                                       ByVal _OutlinePen As Pen, _
                                      ByVal _CoordinateTransformationFactory As CoordinateTransformationFactory, _
                                          ByVal _CoordinateSystemFactory As CoordinateSystemFactory, _
                                         ByVal _MinVisible As Double, ByVal _MaxVisible As Double)

        Try
            Dim myLayer As New SharpMap.Layers.VectorLayer(_LayerName)

            myLayer.DataSource = New SharpMap.Data.Providers.PostGIS(_MyPostgresConnectionString, _LayerName, _geometryColumn, _idColumn)
            myLayer.CoordinateTransformation = _CoordinateTransformationFactory.CreateFromCoordinateSystems(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84, GetEPSG900913(_CoordinateSystemFactory))
            ' The forward and reverse transformations must describe the same pair of systems, here
            ' WGS 84 and the Mercator from GetEPSG900913.
            myLayer.ReverseCoordinateTransformation = _CoordinateTransformationFactory.CreateFromCoordinateSystems(GetEPSG900913(_CoordinateSystemFactory), ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84)

            ' The map keeps the layer and its data source, so neither is disposed here.
            myLayer.Style.Fill = _FillBrush
            myLayer.Style.EnableOutline = True
            myLayer.Style.Outline = _OutlinePen
            myLayer.MinVisible = _MinVisible
            myLayer.MaxVisible = _MaxVisible
            _Map.Layers.Add(myLayer)
        Catch ex As Exception
            ' Any exception raised while the layer is built is shown in a message box, and the map
            ' is left without the layer.
            MessageBox.Show(ex.Message, "PostGreSQL Bağlantı Hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
    ''' <summary>
    ''' Adds one of three preset WMS services chosen by exact name. An unknown name leaves
    ''' MywmsLayer as Nothing and the map unchanged. Exceptions are swallowed, so a failure adds no
    ''' layer and reports nothing beyond what CreateWMSLayer shows.
    ''' </summary>
    Public Sub AddWMSLayer(ByVal _Map As SharpMap.Map, ByVal _LayerName As String, _
                           ByVal _CoordinateTransformationFactory As CoordinateTransformationFactory, _
                     ByVal _CoordinateSystemFactory As CoordinateSystemFactory)
        Try
            Dim MywmsLayer As WmsLayer = Nothing
            Select Case _LayerName
                Case "TALRETIA CBS"
                    Dim MyLayers As New List(Of String)
                    MyLayers.Add("mevcut_hatlar")
                    ' Each preset passes its service endpoint, SRID 4326 (geographic WGS 84), its
                    ' list of sublayers and its image format.
                    MywmsLayer = CreateWMSLayer(_LayerName, "http://203.0.113.36:8080/geoserver/talretia/wms?", 4326, MyLayers, "image/png")
                Case "Demis Map"
                    Dim MyLayers As New List(Of String)
                    MyLayers.Add("Countries")
                    MyLayers.Add("Cities")
                    MyLayers.Add("Ocean features")
                    MywmsLayer = CreateWMSLayer(_LayerName, "http://www2.demis.nl/mapserver/request.asp", 4326, MyLayers, "image/png")
                Case "MSR Maps Map Server"
                    Dim MyLayers As New List(Of String)
                    MyLayers.Add("UrbanArea")
                    MywmsLayer = CreateWMSLayer(_LayerName, "http://terraserver-usa.com/ogccapabilities.ashx", 4326, MyLayers, "image/jpeg")
            End Select

            ' CreateWMSLayer returns Nothing after showing its own error, so this check also skips
            ' a layer that failed to build.
            If Not IsNothing(MywmsLayer) Then
                MywmsLayer.CoordinateTransformation = _CoordinateTransformationFactory.CreateFromCoordinateSystems(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84, GetEPSG900913(_CoordinateSystemFactory))
                MywmsLayer.ReverseCoordinateTransformation = _CoordinateTransformationFactory.CreateFromCoordinateSystems(GetEPSG900913(_CoordinateSystemFactory), ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84)
                _Map.Layers.Add(MywmsLayer)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens MyLayer.File as a shapefile and styles it by MyLayer.Type. The data is taken as
    ''' geographic WGS 84 and projected to spherical Mercator, while SRID is set from MySRID
    ''' independently of that transformation.
    ''' </summary>
    Public Function CreateSharpMapVectorLayer(ByVal MyLayer As LayerDefinition, _
                                 ByVal _CoordinateTransformationFactory As CoordinateTransformationFactory, _
                         ByVal _CoordinateSystemFactory As CoordinateSystemFactory, ByVal MySRID As Integer) As SharpMap.Layers.VectorLayer
        Dim MySharpMapLayer As New SharpMap.Layers.VectorLayer(MyLayer.Name)
        MySharpMapLayer.DataSource = New SharpMap.Data.Providers.ShapeFile(MyLayer.File, True)
        MySharpMapLayer.CoordinateTransformation = _CoordinateTransformationFactory.CreateFromCoordinateSystems(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84, GetEPSG900913(_CoordinateSystemFactory))
        MySharpMapLayer.ReverseCoordinateTransformation = _CoordinateTransformationFactory.CreateFromCoordinateSystems(GetEPSG900913(_CoordinateSystemFactory), ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84)
        MySharpMapLayer.MinVisible = MyLayer.MinVisible
        MySharpMapLayer.MaxVisible = MyLayer.MaxVisible

        MySharpMapLayer.SRID = MySRID
        With MySharpMapLayer
            ' Without thematics, each type gets one fixed style.
            If MyLayer.Thematics.Count = 0 Then
                Select Case MyLayer.Type
                    Case "SHPRegion"
                        Dim MyFillColor As Brush
                        ' Comparing with Nothing tests for the default, unset Color, so a region
                        ' with no fill colour is drawn hollow, showing only its outline.
                        If MyLayer.FillColor = Nothing Then
                            MyFillColor = Brushes.Transparent
                        Else
                            MyFillColor = New SolidBrush(MyLayer.FillColor)
                        End If

                        Dim MyPen As Pen = New Pen(MyLayer.OutColor, MyLayer.Size) With {.DashStyle = DashStyle.Solid, .LineJoin = LineJoin.Round}
                        .Style.Fill = MyFillColor
                        .Style.EnableOutline = True
                        .Style.Outline = MyPen
                    ' Lines take both their pen and their line colour from FillColor. OutColor is
                    ' not read for this type.
                    Case "SHPLine"
                        Dim MyPen As Pen = New Pen(MyLayer.FillColor, MyLayer.Size) With {.DashStyle = DashStyle.Solid, .LineJoin = LineJoin.Round}
                        .Style.Outline = MyPen
                        .Style.Line.Color = MyLayer.FillColor
                    Case "SHPPoint"
                        Dim MyBrush As Brush = New SolidBrush(MyLayer.FillColor)
                        .Style.PointColor = MyBrush
                        .Style.PointSize = MyLayer.Size
                    ' Text layers are styled the same way as point layers.
                    Case "SHPText"
                        Dim MyBrush As Brush = New SolidBrush(MyLayer.FillColor)
                        .Style.PointColor = MyBrush
                        .Style.PointSize = MyLayer.Size
                End Select
            Else
                ' With thematics, only regions use them. Line, point and text layers are styled
                ' exactly as in the branch above.
                Select Case MyLayer.Type
                    Case "SHPRegion"
                        ' Maps each attribute value to its style. Dictionary.Add throws on a
                        ' repeated ThematicLayer, so each value may appear only once.
                        Dim VectorColumnLayer As New Dictionary(Of String, SharpMap.Styles.IStyle)
                        ' Fallback style for features whose value has no entry: a white fill with
                        ' the default outline.
                        Dim MyDefaultLayerStyle As New VectorStyle
                        MyDefaultLayerStyle.Fill = New SolidBrush(Drawing.Color.White)
                        MyDefaultLayerStyle.EnableOutline = True
                        Dim ThematicColumn As String = ""
                        For Each MyThematics As MapLib.ThematicDefinition In MyLayer.Thematics
                            Dim _ColumnStyle As VectorStyle = New VectorStyle()
                            Dim MyFillColor As Brush
                            If MyThematics.FillColor = Nothing Then
                                MyFillColor = Brushes.Transparent
                            Else
                                MyFillColor = New SolidBrush(MyThematics.FillColor)
                            End If

                            ' Each value's outline comes from the layer's OutColor and Size. The
                            ' thematic entry supplies only the fill.
                            Dim MyPen As Pen = New Pen(MyLayer.OutColor, MyLayer.Size) With {.DashStyle = DashStyle.Solid, .LineJoin = LineJoin.Round}
                            _ColumnStyle.Fill = MyFillColor
                            _ColumnStyle.EnableOutline = True
                            _ColumnStyle.Outline = MyPen
                            VectorColumnLayer.Add(MyThematics.ThematicLayer, _ColumnStyle)
                            ' The column read is the last entry's ThematicColumn, so all entries
                            ' are expected to name the same column.
                            ThematicColumn = MyThematics.ThematicColumn
                        Next
                        ' The theme reads ThematicColumn for each feature and picks the matching
                        ' style, falling back to the default. For example, entries keyed A and B
                        ' give features with those values their own fills, and all other features
                        ' are drawn white.
                        .Theme = New SharpMap.Rendering.Thematics.UniqueValuesTheme(Of String)(ThematicColumn, VectorColumnLayer, MyDefaultLayerStyle)
                    Case "SHPLine"
                        Dim MyPen As Pen = New Pen(MyLayer.FillColor, MyLayer.Size) With {.DashStyle = DashStyle.Solid, .LineJoin = LineJoin.Round}
                        .Style.Outline = MyPen
                        .Style.Line.Color = MyLayer.FillColor
                    Case "SHPPoint"
                        Dim MyBrush As Brush = New SolidBrush(MyLayer.FillColor)
                        .Style.PointColor = MyBrush
                        .Style.PointSize = MyLayer.Size
                    Case "SHPText"
                        Dim MyBrush As Brush = New SolidBrush(MyLayer.FillColor)
                        .Style.PointColor = MyBrush
                        .Style.PointSize = MyLayer.Size
                End Select

            End If


        End With
        Return MySharpMapLayer
    End Function
    ''' <summary>
    ''' Builds a label layer over the same data source, transformations and SRID as MySharpMapLayer,
    ''' so that layer must already be configured. The label layer's name is the layer name and the
    ''' label column joined by an underscore, e.g. roads_NAME.
    ''' </summary>
    Public Function CreateLabelLayer(ByVal MySharpMapLayer As SharpMap.Layers.VectorLayer, ByVal MyLabelLayer As LabelDefinition) As SharpMap.Layers.LabelLayer
        Dim MyLabelLayerStyle As New SharpMap.Styles.LabelStyle
        MyLabelLayerStyle.ForeColor = MyLabelLayer.LabelColor
        MyLabelLayerStyle.Font = New Drawing.Font(Drawing.FontFamily.GenericSerif, MyLabelLayer.LabelSize)
        MyLabelLayerStyle.HorizontalAlignment = LabelStyle.HorizontalAlignmentEnum.Center
        MyLabelLayerStyle.VerticalAlignment = LabelStyle.VerticalAlignmentEnum.Middle
        ' Labels are centred on the feature and then shifted by 3 in both x and y.
        MyLabelLayerStyle.Offset = New Drawing.PointF(3, 3)
        ' A zero or negative HaloSize leaves Halo unset, so the text is drawn without an outline.
        If MyLabelLayer.HaloSize > 0 Then
            MyLabelLayerStyle.Halo = New System.Drawing.Pen(MyLabelLayer.HaloColor, MyLabelLayer.HaloSize)
        End If


        Dim NewLabelLayer As New SharpMap.Layers.LabelLayer(MySharpMapLayer.LayerName & "_" & MyLabelLayer.LabelColumn) With {
            .Style = MyLabelLayerStyle,
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias,
            .SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias,
            .DataSource = MySharpMapLayer.DataSource}

        NewLabelLayer.Enabled = True
        NewLabelLayer.LabelColumn = MyLabelLayer.LabelColumn
        NewLabelLayer.CoordinateTransformation = MySharpMapLayer.CoordinateTransformation
        NewLabelLayer.ReverseCoordinateTransformation = MySharpMapLayer.ReverseCoordinateTransformation
        With NewLabelLayer
            ' Visibility is the overlap of both ranges: the larger minimum and the smaller
            ' maximum. For a layer shown from 0 to 50000 and a label asking for 1000 to 100000,
            ' labels appear only from 1000 to 50000. If the ranges do not overlap, the minimum
            ' ends up above the maximum.
            If MyLabelLayer.MinVisible >= MySharpMapLayer.MinVisible Then
                .MinVisible = MyLabelLayer.MinVisible
            Else
                .MinVisible = MySharpMapLayer.MinVisible
            End If
            If MyLabelLayer.MaxVisible <= MySharpMapLayer.MaxVisible Then
                .MaxVisible = MyLabelLayer.MaxVisible
            Else
                .MaxVisible = MySharpMapLayer.MaxVisible
            End If
            .SRID = MySharpMapLayer.SRID
        End With
        Return NewLabelLayer
    End Function

    ''' <summary>
    ''' Creates a WMS layer that requests the given sublayers and image format with a 5000 ms
    ''' timeout, and ContinueOnError lets rendering go on when a request fails. Any exception while
    ''' the layer is created or configured is shown in a message box, and Nothing is returned.
    ''' </summary>
    Public Function CreateWMSLayer(ByVal WMSName As String, ByVal WMSUrl As String, ByVal WMSSRID As Integer, ByVal LayerList As List(Of String), ByVal WMSImageFormat As String) As WmsLayer
        Try
            Dim myLayer As New WmsLayer(WMSName, WMSUrl)
            myLayer.SRID = WMSSRID
            With myLayer
                For Each LayerName As String In LayerList
                    .AddLayer(LayerName)
                Next
                .SetImageFormat(WMSImageFormat)
                .ContinueOnError = True
                .TimeOut = 5000
                Return myLayer
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing

        End Try

    End Function
    ''' <summary>
    ''' Reads a project XML file into a DataSet and returns a checked root node named after the
    ''' file. The root has one child per row of the SHPText, SHPPoint, SHPLine and SHPRegion tables.
    ''' ReadXml errors are not caught and reach the caller.
    ''' </summary>
    Public Function CreateNodeTree(ByVal MyXML As String) As TreeNode
        Dim ParentNode As New TreeNode

        Try
            ' If GetFileNameWithoutExtension throws, Dir is used instead. It gives the matching
            ' file name, or an empty string when nothing matches.
            ParentNode.Text = Path.GetFileNameWithoutExtension(MyXML)
        Catch ex As Exception
            ParentNode.Text = Dir(MyXML)
        End Try
        ParentNode.Checked = True
        ParentNode.ImageIndex = 0
        Dim DataSet As New DataSet
        DataSet.ReadXml(MyXML)


        ' Tables are added in this order, so text layers come first among the children and regions
        ' come last. A table missing from the file adds nothing.
        CreateNode(ParentNode, DataSet.Tables("SHPText"))
        CreateNode(ParentNode, DataSet.Tables("SHPPoint"))
        CreateNode(ParentNode, DataSet.Tables("SHPLine"))
        CreateNode(ParentNode, DataSet.Tables("SHPRegion"))
        Return ParentNode
    End Function
    ''' <summary>
    ''' Appends one child node per row to _TreeNode and returns that same node. Each row must have
    ''' TableName, Open and File columns, and Open must convert to Boolean, so a null value there
    ''' throws.
    ''' </summary>
    Private Function CreateNode(ByVal _TreeNode As TreeNode, ByVal _DataTable As DataTable) As TreeNode
        Dim SiraNo As Integer
        Dim ChildNode As TreeNode
        If Not IsNothing(_DataTable) Then
            For Each MyRow As DataRow In _DataTable.Rows
                ' The counter is per table, so names run SHPLine1, SHPLine2 and so on, restarting
                ' for each table.
                SiraNo = SiraNo + 1
                ' Tag holds the row's values as an object array in column order.
                ChildNode = New TreeNode With _
                    {
                    .Name = MyRow.Table.TableName & SiraNo.ToString,
                    .Text = MyRow("TableName").ToString,
                    .Checked = MyRow("Open"),
                    .ToolTipText = MyRow("File").ToString,
                    .Tag = MyRow.ItemArray
                    }


                ' Icons 1 to 4 follow the table type, and the root uses 0. Children also set
                ' SelectedImageIndex, so the same icon shows when a node is selected.
                Select Case MyRow.Table.TableName
                    Case "SHPText"
                        ChildNode.ImageIndex = 1
                        ChildNode.SelectedImageIndex = 1
                    Case "SHPPoint"
                        ChildNode.ImageIndex = 2
                        ChildNode.SelectedImageIndex = 2
                    Case "SHPLine"
                        ChildNode.ImageIndex = 3
                        ChildNode.SelectedImageIndex = 3
                    Case "SHPRegion"
                        ChildNode.ImageIndex = 4
                        ChildNode.SelectedImageIndex = 4
                End Select

                _TreeNode.Nodes.Add(ChildNode)
            Next
        End If
        Return _TreeNode
    End Function


End Class
