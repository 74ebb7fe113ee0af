''' <summary>
''' Runs the application until it exits, then checks its startup and shutdown. A one-shot Idle
''' handler unhooks itself, watches SettingsSaving, then captures and closes the first open form.
''' After Run returns, the test asserts that form was Form1 and that settings were saved.
''' </summary>
Public Class AppTests
    <Xunit.Fact>
    Public Sub StartsMainFormAndSavesSettingsOnExit()
        Dim opened As Object = Nothing, saved As Boolean
        Dim onIdle As System.EventHandler = Nothing
        onIdle = Sub()
                     RemoveHandler System.Windows.Forms.Application.Idle, onIdle
                     AddHandler Global.My.Settings.SettingsSaving, Sub() saved = True
                     opened = System.Windows.Forms.Application.OpenForms(0)
                     opened.Close()
                 End Sub
        AddHandler System.Windows.Forms.Application.Idle, onIdle
        Global.My.MyProject.Application.Run(New String() {})
        Xunit.Assert.IsType(Of Global.Form1)(opened)
        Xunit.Assert.True(saved)
    End Sub
End Class
