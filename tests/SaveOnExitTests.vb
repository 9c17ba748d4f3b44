Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports Xunit

Public Class SaveOnExitTests
    Private Shared Sub Raise(name As String)
        ' Calls a non-public instance method of WindowsFormsApplicationBase on My.Application by
        ' reflection, so the test can run startup and shutdown steps without a message loop.
        GetType(WindowsFormsApplicationBase).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Global.My.Application, Nothing)
    End Sub

    <Fact>
    Public Sub SavesSettingsOnceOnShutdown()
        ' Builds the main form first; the assertion below checks it exists before shutdown.
        Raise("OnCreateMainForm")
        Assert.NotNull(Global.My.Application.ApplicationContext.MainForm)
        Dim saves = 0
        'the settings object as it stands, so that only the program hooks its save-on-exit
        Dim settings As Global.My.MySettings = GetType(Global.My.MySettings).GetField("defaultInstance", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        ' Counts each SettingsSaving event raised on that instance.
        AddHandler settings.SettingsSaving, Sub() saves += 1
        ' This first shutdown is expected to save once.
        Raise("OnShutdown")
        Assert.Equal(1, saves)
        ' With save-on-exit turned off, a second shutdown must leave the count at one.
        Global.My.Application.SaveMySettingsOnExit = False
        Raise("OnShutdown")
        Assert.Equal(1, saves)
    End Sub
End Class
