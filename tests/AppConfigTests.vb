Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a new random folder under the temp path as the current directory, so the
''' appconfig.xml that the tests save, check and write by relative name lands there, and Dispose
''' deletes it with the folder. The current directory belongs to the whole process, so the assembly
''' turns off parallel test runs.
''' </summary>
Public Class AppConfigTests
    Implements IDisposable

    Private ReadOnly oldDir As String = Directory.GetCurrentDirectory()
    Private ReadOnly tempDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub New()
        Directory.SetCurrentDirectory(tempDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(oldDir)
        Directory.Delete(tempDir, True)
    End Sub

    <Fact>
    Public Sub SaveThenLoadKeepsChangedSettings()
        Dim cfg As New AppConfig With {.StartKey = Keys.F5, .DisplayTimeSec = 7, .DQPhrase = "Out"}
        cfg.Save()
        Dim back = AppConfig.Load()
        Assert.Equal(Keys.F5, back.StartKey)
        Assert.Equal(7D, back.DisplayTimeSec)
        Assert.Equal("Out", back.DQPhrase)
    End Sub

    <Fact>
    Public Sub LoadGivesDefaultsWhenFileIsMissingOrNotXml()
        Assert.Equal(Keys.Space, AppConfig.Load().StartKey)
        ' A file that is present but does not parse must give the same defaults as no file at all.
        File.WriteAllText("appconfig.xml", "not xml")
        Dim cfg = AppConfig.Load()
        Assert.Equal(Keys.Space, cfg.StartKey)
        Assert.Equal(10D, cfg.DisplayTimeSec)
    End Sub
End Class
