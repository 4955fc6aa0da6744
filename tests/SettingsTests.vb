''' <summary>
''' Runs the whole application until a timer closes its first open form, then checks that the
''' settings were saved exactly once on shutdown.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub SettingsAreSavedOnceWhenTheMainWindowCloses()
        Dim saves = 0
        Dim settings = Global.My.MySettings.Default ' a second use must not add a second save handler
        AddHandler Global.My.Settings.SettingsSaving, Sub(sender, e) saves += 1
        Dim closer As New Timer With {.Interval = 500}
        AddHandler closer.Tick, Sub(sender, e)
                                    ' Stopped before closing so a later tick cannot close another
                                    ' form.
                                    closer.Stop()
                                    Application.OpenForms(0).Close()
                                End Sub
        closer.Start()
        Global.My.MyProject.Application.Run(New String() {})
        Assert.Equal(1, saves)
    End Sub
End Class
