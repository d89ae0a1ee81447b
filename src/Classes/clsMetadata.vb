' Wraps a metadata service object created from its COM program identifier when an instance is
' constructed, and exposes only that service's database connection.
Imports Intergraph.GeoMedia.PBasic
Imports Intergraph.GeoMedia.PClient
Imports Intergraph.GeoMedia.GMService
Imports Intergraph.GeoMedia.PLSS



Namespace Classes


    <CLSCompliant(False)> _
    Public Class clsMetadata
        Private mobjMeta As MetadataService
        Private mvTableNames As String()

        Public ReadOnly Property Connection() As Connection
            Get
                Return mobjMeta.Connection
            End Get
        End Property

        Sub New()

            mobjMeta = NOCreateObject("GMService.MetadataService")

        End Sub

    End Class

End Namespace
