''' <summary>
''' Starts the WSTMS stand-in once, in the test process, on the address of My.Settings, with a
''' fresh data folder.
''' </summary>
Public Class ServerFixture

    Public Sub New()
        WSTMS.Service.Start("http://localhost:9999/WSTMS/", Path.Combine(Path.GetTempPath(), "WSTMS-" & Guid.NewGuid().ToString("N")))
    End Sub

End Class

<CollectionDefinition("Server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class
