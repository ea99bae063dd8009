''' <summary>
''' Tests the Visual Basic application framework. One test runs the application, closes the first
''' open form from an Idle handler, then checks that shutdown ran and settings were saved. The other
''' test checks the resource manager's invariant-culture lookup.
''' </summary>
Public Class AppTests

    <Fact>
    Public Sub StartOpensMainFormAndClosingItSavesSettings()
        Dim shown As Form = Nothing, shutDown = False, saved = False
        AddHandler My.Settings.SettingsSaving, Sub() saved = True
        AddHandler My.Application.Shutdown, Sub() shutDown = True
        ' Setting shown before Close means the form is closed once, on the first idle tick;
        ' closing it ends Run.
        Dim closeMainForm As EventHandler =
            Sub()
                If shown Is Nothing AndAlso Application.OpenForms.Count > 0 Then
                    shown = Application.OpenForms(0)
                    shown.Close()
                End If
            End Sub
        AddHandler Application.Idle, closeMainForm
        Try
            My.Application.Run(New String() {})
        Finally
            ' Removed in Finally, so the handler is detached even if Run throws.
            RemoveHandler Application.Idle, closeMainForm
        End Try
        Assert.IsType(Of Form1)(shown)
        Assert.True(shutDown)
        Assert.True(saved)
    End Sub

    <Fact>
    Public Sub ResourceManagerFindsTheResourceSet()
        Dim resources = My.Resources.ResourceManager
        Assert.NotNull(resources.GetResourceSet(CultureInfo.InvariantCulture, True, False))
        ' An unknown key gives Nothing, not an exception.
        Assert.Null(resources.GetString("NotInTheSet", CultureInfo.InvariantCulture))
    End Sub
End Class
