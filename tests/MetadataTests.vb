Imports Intergraph.GeoMedia.GMService

Public Class MetadataTests

    <Fact>
    Public Sub MetadataConnectionIsTheElbaseConnection()
        Dim h As New Host
        ' DefaultConnection is shared, so it is cleared in Finally to keep it from reaching other
        ' tests.
        MetadataService.DefaultConnection = h.Connection
        Try
            Assert.Same(h.Connection, New Classes.clsMetadata().Connection)
        Finally
            MetadataService.DefaultConnection = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ComponentEditorOnlyShowsItIsCalled()
        Using ui As New UiHelper
            ' LoadObject returns 0 and only shows a message that it was called.
            Assert.Equal(0L, New openNisComponentEditor().LoadObject(1))
            Assert.EndsWith(": OpenNISComponentEditor.LoadObject is called", ui.Message)
        End Using
    End Sub
End Class
