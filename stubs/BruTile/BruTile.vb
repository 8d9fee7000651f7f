' Stand-in for BruTile, the tile source library: KamuMap needs its web tile sources, which no
' package served here holds. Only the members that MapLib calls are here; each source holds what
' it is given so a caller can read it back, and no tile is ever requested from the network.

Public Interface ITileSource
End Interface

Namespace Web

    Public Enum BingMapType
        Roads
        Aerial
        Hybrid
    End Enum

    Public Enum GoogleMapType
        GoogleMap
        GoogleSatellite
        GoogleLabels
        GoogleTerrain
        GoogleHybrid
    End Enum

    Public Class OsmTileSource
        Implements ITileSource
    End Class

    Public Class BingRequest
        ' A template only: the stand-in never contacts it.
        Public Const UrlBingStaging As String = "http://staging.tiles.invalid/{quadkey}"
    End Class

    Public Class BingTileSource
        Implements ITileSource

        Public ReadOnly Property Url As String
        Public ReadOnly Property Token As String
        Public ReadOnly Property MapType As BingMapType

        Public Sub New(url As String, token As String, mapType As BingMapType)
            Me.Url = url
            Me.Token = token
            Me.MapType = mapType
        End Sub
    End Class

    Public Class GoogleRequest
        Public ReadOnly Property MapType As GoogleMapType

        Public Sub New(mapType As GoogleMapType)
            Me.MapType = mapType
        End Sub
    End Class

    Public Class GoogleTileSource
        Implements ITileSource

        Public ReadOnly Property Request As GoogleRequest

        Public Sub New(request As GoogleRequest)
            Me.Request = request
        End Sub
    End Class

End Namespace
