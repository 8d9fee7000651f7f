Imports System.Globalization
Imports System.IO
Imports KamuMap
Imports Npgsql
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations
Imports SharpMap.Layers
Imports SharpMap.Styles

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MapLibTests
    Private ReadOnly MapLib As New MapLib
    Private ReadOnly Ctf As New CoordinateTransformationFactory
    Private ReadOnly Csf As New CoordinateSystemFactory

    ' Closes each message box as it shows and keeps its caption.
    Friend Shared Function CloseMessageBoxes() As List(Of String)
        ' The snapshot marks the forms open now, so only windows opened later are recorded and
        ' closed.
        Dim captions As New List(Of String)
        Dim known As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        ' A Windows Forms timer ticks on the UI thread's message loop. It can therefore run while
        ' a modal window shown by the code under test is blocking the call, every 50 ms.
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Except(known).ToList()
                                        captions.Add(box.Text)
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        Return captions
    End Function

    ''' <summary>
    ''' When fill is left out it is Color's default, Color.Empty. The tests expect such a layer to
    ''' get a transparent fill.
    ''' </summary>
    Private Function Layer(type As String, Optional fill As Color = Nothing) As MapLib.LayerDefinition
        Return New MapLib.LayerDefinition With {.Type = type, .Name = "Katman", .File = "/veri/katman.shp", .OutColor = Color.Red,
                                               .FillColor = fill, .Size = 2, .MinVisible = 100, .MaxVisible = 50000}
    End Function

    <Fact>
    Public Sub DMSWritesDegreesMinutesAndSeconds()
        ' DMS formats its seconds with the current culture, so the expected text uses that
        ' culture's decimal separator.
        Dim sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        ' Worked through: 0.2575 × 60 = 15.45, giving 15 minutes; 0.45 × 60 = 27 seconds. For the
        ' second value, 0.123456789 × 60 = 7.4074, giving 7 minutes and 24.4444 seconds.
        Assert.Equal("41° 15'27" & sep & "0000""", MapLib.DMS(41.2575))
        Assert.Equal("0° 07'24" & sep & "4444""", MapLib.DMS(0.123456789))
        ' Whole minutes carry over rather than showing 60 seconds.
        Assert.Equal("41° 18'00" & sep & "0000""", MapLib.DMS(41.3))
        Assert.Equal("36° 48'00" & sep & "0000""", MapLib.DMS(36.8))
    End Sub

    <Fact>
    Public Sub ProjectionsTransformRealPoints()
        ' Zone 35 has its central meridian at 27°E. A point at 28°E therefore lies east of it, and
        ' its easting is above the 500000 false easting.
        Dim utm = Ctf.CreateFromCoordinateSystems(GeographicCoordinateSystem.WGS84, MapLib.CreateUtmProjection(35))
        Dim point As Double() = utm.MathTransform.Transform(New Double() {28, 41})
        Assert.Equal(584102.13, point(0), 2)
        Assert.Equal(4539238.59, point(1), 2)

        ' On the spherical mercator, x = 6378137 × 27 × π / 180 ≈ 3005626.25.
        Dim mercator = Ctf.CreateFromCoordinateSystems(GeographicCoordinateSystem.WGS84, MapLib.GetEPSG900913(Csf))
        point = mercator.MathTransform.Transform(New Double() {27, 41})
        Assert.Equal(3005626.25, point(0), 2)
        Assert.Equal(5012341.66, point(1), 2)
    End Sub

    <Fact>
    Public Sub AddBackgroundLayerAddsTheChosenTiles()
        Dim names As New List(Of String)
        ' Trace of the codes: 0 and 10 add nothing; 1 adds OSM; 2 to 4 add Bing to
        ' BackgroundLayer; 5 to 9 add Google layers to Layers. Code 7 stacks labels over
        ' satellite.
        For code As Single = 0 To 10
            Dim map As New SharpMap.Map
            MapLib.AddBackgroundLayer(map, code)
            names.Add(String.Join("+", map.BackgroundLayer.Select(Function(l) "bg:" & l.LayerName).Concat(map.Layers.Select(Function(l) l.LayerName))))
        Next

        Assert.Equal({"", "bg:TileLayer - OSM", "bg:TileLayer - Bing Roads", "bg:TileLayer - Bing Aerial", "bg:TileLayer - Bing Hybrid",
                      "TileLayer - GoogleMap", "TileLayer - GoogleSatellite", "TileLayer - GoogleSatellite+TileLayer - GoogleLabels",
                      "TileLayer - GoogleTerrain", "TileLayer - GoogleLabels", ""}, names)
        Dim hybrid As New SharpMap.Map
        MapLib.AddBackgroundLayer(hybrid, 7)
        ' In the code-7 map, Layers(1) is the labels layer added after the satellite one.
        Dim labels = CType(CType(hybrid.Layers(1), TileLayer).TileSource, BruTile.Web.GoogleTileSource)
        Assert.Equal(BruTile.Web.GoogleMapType.GoogleLabels, labels.Request.MapType)
        Dim bing As New SharpMap.Map
        MapLib.AddBackgroundLayer(bing, 3)
        Assert.Equal(BruTile.Web.BingMapType.Aerial, CType(CType(bing.BackgroundLayer(0), TileLayer).TileSource, BruTile.Web.BingTileSource).MapType)
    End Sub

    <Fact>
    Public Sub AddPostgreRegionLayerReadsTheTable()
        ' The test needs a PostgreSQL connection string in KAMU_TEST_PG. The random table name
        ' keeps runs apart. Geometry is stored as text, since the provider only reads the two
        ' columns.
        Dim server As String = Environment.GetEnvironmentVariable("KAMU_TEST_PG")
        Dim table As String = "bolge_" & Guid.NewGuid().ToString("N")
        Using conn As New NpgsqlConnection(server), command As New NpgsqlCommand("CREATE TABLE " & table & " (gid int, geom text); INSERT INTO " & table & " VALUES (1, 'POINT(27 41)'), (2, 'POINT(28 41)')", conn)
            conn.Open()
            command.ExecuteNonQuery()
        End Using
        Dim map As New SharpMap.Map
        ' The closer starts before the failing calls below, so their error boxes cannot block the
        ' test.
        Dim captions = CloseMessageBoxes()

        MapLib.AddPostgreRegionLayer(map, server, table, "geom", "gid", Brushes.Green, Pens.Black, Ctf, Csf, 10, 20000)

        Dim layer = CType(Assert.Single(map.Layers), VectorLayer)
        Assert.Equal(table, layer.LayerName)
        Assert.Same(Brushes.Green, layer.Style.Fill)
        Assert.Same(Pens.Black, layer.Style.Outline)
        Assert.True(layer.Style.EnableOutline)
        Assert.Equal({10.0, 20000.0}, {layer.MinVisible, layer.MaxVisible})
        Assert.Equal(2, CType(layer.DataSource, SharpMap.Data.Providers.PostGIS).Features.Rows.Count)
        Assert.NotNull(layer.ReverseCoordinateTransformation)

        ' Both a missing table and an unreachable port are expected to show an error box and add
        ' no layer. Timeout=2 keeps the failed connection short.
        MapLib.AddPostgreRegionLayer(map, server, "yok_" & table, "geom", "gid", Brushes.Green, Pens.Black, Ctf, Csf, 10, 20000)
        MapLib.AddPostgreRegionLayer(map, "Host=127.0.0.1;Port=1;Username=x;Timeout=2", table, "geom", "gid", Brushes.Green, Pens.Black, Ctf, Csf, 10, 20000)
        Assert.Single(map.Layers)
        Assert.Equal({"PostGreSQL Bağlantı Hatası", "PostGreSQL Bağlantı Hatası"}, captions)
    End Sub

    <Fact>
    Public Sub AddWMSLayerAddsTheNamedServices()
        Dim map As New SharpMap.Map
        ' The unknown name "Yok" is expected to add nothing, which leaves three layers.
        For Each name As String In {"TALRETIA CBS", "Demis Map", "MSR Maps Map Server", "Yok"}
            MapLib.AddWMSLayer(map, name, Ctf, Csf)
        Next

        Dim layers = map.Layers.Cast(Of WmsLayer).ToList()
        Assert.Equal({"TALRETIA CBS", "Demis Map", "MSR Maps Map Server"}, layers.Select(Function(l) l.LayerName))
        Assert.Equal({"Countries", "Cities", "Ocean features"}, layers(1).LayerList)
        Assert.Equal({"image/png", "image/png", "image/jpeg"}, layers.Select(Function(l) l.ImageFormat))
        ' Every named service is expected to come back in EPSG:4326, with a transformation set and
        ' errors and a 5000 timeout allowed for.
        Assert.All(layers, Sub(l)
                               Assert.Equal(4326, l.SRID)
                               Assert.True(l.ContinueOnError)
                               Assert.Equal(5000, l.TimeOut)
                               Assert.NotNull(l.CoordinateTransformation)
                           End Sub)
    End Sub

    <Fact>
    Public Sub CreateSharpMapVectorLayerStylesEachType()
        Dim region = MapLib.CreateSharpMapVectorLayer(Layer("SHPRegion", Color.Yellow), Ctf, Csf, 4326)
        Assert.Equal("/veri/katman.shp", CType(region.DataSource, SharpMap.Data.Providers.ShapeFile).Filename)
        Assert.Equal({100.0, 50000.0}, {region.MinVisible, region.MaxVisible})
        Assert.Equal(4326, region.SRID)
        Assert.Equal(Color.Yellow, CType(region.Style.Fill, SolidBrush).Color)
        Assert.Equal(Color.Red, region.Style.Outline.Color)
        Assert.Equal(2, region.Style.Outline.Width)
        ' With no fill colour, the region is expected to use the shared transparent brush rather
        ' than a new one.
        Assert.Same(Brushes.Transparent, MapLib.CreateSharpMapVectorLayer(Layer("SHPRegion"), Ctf, Csf, 4326).Style.Fill)

        ' For lines, the fill colour becomes both the outline and the line pen, and OutColor is
        ' not used.
        Dim line = MapLib.CreateSharpMapVectorLayer(Layer("SHPLine", Color.Blue), Ctf, Csf, 4326)
        Assert.Equal(Color.Blue, line.Style.Outline.Color)
        Assert.Equal(Color.Blue, line.Style.Line.Color)

        ' Points and text are styled alike: the fill colour becomes the point colour and Size
        ' becomes the point size.
        For Each type As String In {"SHPPoint", "SHPText"}
            Dim point = MapLib.CreateSharpMapVectorLayer(Layer(type, Color.Green), Ctf, Csf, 4326)
            Assert.Equal(Color.Green, CType(point.Style.PointColor, SolidBrush).Color)
            Assert.Equal(2, point.Style.PointSize)
        Next
    End Sub

    <Fact>
    Public Sub ThematicRegionsGetAStyleForEachValueAndAWhiteDefault()
        ' The first value gets a green fill and the second none. Values with no entry are expected
        ' to fall back to a white default.
        Dim definition = Layer("SHPRegion")
        definition.Thematics.Add(New MapLib.ThematicDefinition With {.ThematicColumn = "DURUM", .ThematicLayer = "Ödendi", .FillColor = Color.Green})
        definition.Thematics.Add(New MapLib.ThematicDefinition With {.ThematicColumn = "DURUM", .ThematicLayer = "Bekliyor"})

        Dim theme = CType(MapLib.CreateSharpMapVectorLayer(definition, Ctf, Csf, 4326).Theme, SharpMap.Rendering.Thematics.UniqueValuesTheme(Of String))

        Assert.Equal("DURUM", theme.AttributeName)
        Assert.Equal(Color.White, CType(CType(theme.DefaultStyle, VectorStyle).Fill, SolidBrush).Color)
        Dim odendi = CType(theme.StyleMap("Ödendi"), VectorStyle)
        Assert.Equal(Color.Green, CType(odendi.Fill, SolidBrush).Color)
        Assert.Equal(Color.Red, odendi.Outline.Color)
        Assert.Same(Brushes.Transparent, CType(theme.StyleMap("Bekliyor"), VectorStyle).Fill)
    End Sub

    <Fact>
    Public Sub CreateLabelLayerSharesTheSourceAndClipsItsRange()
        Dim vector = MapLib.CreateSharpMapVectorLayer(Layer("SHPRegion"), Ctf, Csf, 4326)
        Dim label As New MapLib.LabelDefinition With {.LabelColumn = "PARSEL", .LabelColor = Color.Navy, .LabelSize = 9, .HaloColor = Color.White,
                                                      .HaloSize = 2, .MinVisible = 1000, .MaxVisible = 100000}

        ' The label range is clipped to the layer's range. Min is the larger of 1000 and 100,
        ' giving 1000; max is the smaller of 100000 and 50000, giving 50000.
        Dim labels = MapLib.CreateLabelLayer(vector, label)

        Assert.Equal("Katman_PARSEL", labels.LayerName)
        Assert.Equal("PARSEL", labels.LabelColumn)
        Assert.Same(vector.DataSource, labels.DataSource)
        Assert.Same(vector.CoordinateTransformation, labels.CoordinateTransformation)
        Assert.Equal({1000.0, 50000.0}, {labels.MinVisible, labels.MaxVisible})
        Assert.Equal(Color.Navy, labels.Style.ForeColor)
        Assert.Equal(9, labels.Style.Font.Size)
        Assert.Equal(LabelStyle.HorizontalAlignmentEnum.Center, labels.Style.HorizontalAlignment)
        Assert.Equal(Color.White, labels.Style.Halo.Color)

        ' A halo size of 0 is expected to give no halo pen. Here min 0 is raised to the layer's
        ' 100, and max 20000 stays because it is inside 50000.
        label.HaloSize = 0
        label.MinVisible = 0
        label.MaxVisible = 20000
        labels = MapLib.CreateLabelLayer(vector, label)
        Assert.Null(labels.Style.Halo)
        Assert.Equal({100.0, 20000.0}, {labels.MinVisible, labels.MaxVisible})
    End Sub

    <Fact>
    Public Sub CreateNodeTreeReadsTheWorkspace()
        ' The workspace is written to a uniquely named temp file, which the Finally block removes.
        Dim file As String = Path.Combine(Path.GetTempPath(), "calisma_" & Guid.NewGuid().ToString("N") & ".xml")
        IO.File.WriteAllText(file, "<Workspace>" &
            "<SHPRegion><TableName>Parseller</TableName><Open>true</Open><File>/veri/parsel.shp</File></SHPRegion>" &
            "<SHPLine><TableName>Yollar</TableName><Open>false</Open><File>/veri/yol.shp</File></SHPLine>" &
            "<SHPText><TableName>Adlar</TableName><Open>true</Open><File>/veri/ad.shp</File></SHPText>" &
            "<SHPRegion><TableName>Adalar</TableName><Open>false</Open><File>/veri/ada.shp</File></SHPRegion>" &
            "</Workspace>")
        Try
            Dim root = MapLib.CreateNodeTree(file)

            Assert.Equal(Path.GetFileNameWithoutExtension(file), root.Text)
            Assert.True(root.Checked)
            Dim nodes = root.Nodes.Cast(Of TreeNode).ToList()
            ' The nodes are expected to be grouped by type (text, then line, then region) and
            ' numbered within each type. The file order is not kept. Image indexes 1, 3 and 4
            ' follow the types, and Checked follows Open.
            Assert.Equal({"SHPText1", "SHPLine1", "SHPRegion1", "SHPRegion2"}, nodes.Select(Function(n) n.Name))
            Assert.Equal({"Adlar", "Yollar", "Parseller", "Adalar"}, nodes.Select(Function(n) n.Text))
            Assert.Equal({True, False, True, False}, nodes.Select(Function(n) n.Checked))
            Assert.Equal({1, 3, 4, 4}, nodes.Select(Function(n) n.ImageIndex))
            Assert.Equal("/veri/yol.shp", nodes(1).ToolTipText)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub PostGreSQLConnectionIsKeptInTheUserSettings()
        ' The PostGreSQL section of the program's own "KamuMap" settings is cleared first, so the
        ' first read is predictable.
        Try
            DeleteSetting("KamuMap", "PostGreSQL")
        Catch ex As ArgumentException
        End Try
        Dim settings As New MapLib.PostGreSQLConnection
        ' With nothing stored, every field is expected to read back as an empty string and
        ' SavePassword as False.
        Dim empty = settings.GetLicenseRegistryPostGreSQLConnection()
        Assert.Equal({"", "", "", "", ""}, {empty.Host, empty.Port, empty.Database, empty.User, empty.Password})
        Assert.False(empty.SavePassword)

        settings.SaveLicenseRegistryPostGreSQLConnection(New MapLib.PostGreSQLConnection With {
            .Host = "localhost", .Port = "5433", .Database = "kamu", .User = "harita", .Password = "gizli", .SavePassword = True})
        Dim saved = settings.GetLicenseRegistryPostGreSQLConnection()

        ' The values saved above, the password included, are expected to come back unchanged.
        Assert.Equal({"localhost", "5433", "kamu", "harita", "gizli"}, {saved.Host, saved.Port, saved.Database, saved.User, saved.Password})
        Assert.True(saved.SavePassword)
        DeleteSetting("KamuMap", "PostGreSQL")
    End Sub
End Class
