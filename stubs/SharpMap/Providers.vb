' Stand-in for SharpMap's data providers (see Map.vb). ShapeFile holds the file it is given;
' PostGIS reads the named columns of its table from PostgreSQL, so that a wrong connection or
' table throws when the provider is made.
Imports Npgsql

Namespace Data.Providers

    Public Interface IProvider
    End Interface

    Public Class ShapeFile
        Implements IProvider

        Public ReadOnly Property Filename As String
        Public ReadOnly Property FileBasedIndex As Boolean

        Public Sub New(filename As String, fileBasedIndex As Boolean)
            Me.Filename = filename
            Me.FileBasedIndex = fileBasedIndex
        End Sub
    End Class

    Public Class PostGIS
        Implements IProvider

        Public ReadOnly Property ConnectionString As String
        Public ReadOnly Property Table As String
        Public ReadOnly Property GeometryColumn As String
        Public ReadOnly Property ObjectIdColumn As String
        ' The id and geometry of every row of the table.
        Public ReadOnly Property Features As New System.Data.DataTable

        Public Sub New(connectionString As String, tableName As String, geometryColumnName As String, objectIdColumnName As String)
            Me.ConnectionString = connectionString
            Table = tableName
            GeometryColumn = geometryColumnName
            ObjectIdColumn = objectIdColumnName
            Using conn As New NpgsqlConnection(connectionString)
                Dim builder As New NpgsqlCommandBuilder
                Dim sql As String = "SELECT " & builder.QuoteIdentifier(objectIdColumnName) & ", " & builder.QuoteIdentifier(geometryColumnName) &
                                    " FROM " & builder.QuoteIdentifier(tableName)
                Using adapter As New NpgsqlDataAdapter(sql, conn)
                    adapter.Fill(Features)
                End Using
            End Using
        End Sub
    End Class

End Namespace
