''' <summary>
''' Check for updates against the update server stand-in, and the update cycle's stages through
''' AutomaticUpdate's own overridable steps.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    ''' <summary>
    ''' A folder of its own for each test instance, deleted with its contents in Dispose.
    ''' </summary>
    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "webby-upd-" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Records the steps instead of replacing and starting programs.
    ''' </summary>
    Private Class RecordingUpdate
        Inherits AutomaticUpdate
        ''' <summary>
        ''' The overridden steps only record their order; nothing is downloaded, renamed or started.
        ''' </summary>
        Public Steps As New List(Of String)
        Protected Overrides Sub mDoDownload()
            Steps.Add("download")
        End Sub
        Protected Overrides Sub mDoRename()
            Steps.Add("rename")
        End Sub
        Protected Overrides Sub mDoRun()
            Steps.Add("run")
        End Sub
    End Class

    Public Sub New()
        Directory.CreateDirectory(msFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The proxy set by the version check test is cleared here, so later web requests do not
        ' keep going to a stopped local server.
        WebRequest.DefaultWebProxy = Nothing
        Directory.Delete(msFolder, True)
    End Sub

    <Fact>
    Public Sub StageIsKeptInTheUpdateFile()
        ' UpdateFile points into the test folder, so the stage never lands in the program's own
        ' update file.
        Dim oUpdate As New AutomaticUpdate With {.UpdateFile = Path.Combine(msFolder, "update.txt")}
        ' With no update file, the stage reads as First.
        Assert.Equal(AutomaticUpdate.StageType.First, oUpdate.Stage)
        oUpdate.Stage = AutomaticUpdate.StageType.Third
        ' The stage is stored as a number, and Third is written as 2.
        Assert.Contains("stage=""2""", File.ReadAllText(oUpdate.UpdateFile))
        ' A second instance given the same file reads Third, so the stage lasts across starts.
        Assert.Equal(AutomaticUpdate.StageType.Third, New AutomaticUpdate With {.UpdateFile = oUpdate.UpdateFile}.Stage)
        oUpdate.Stage = AutomaticUpdate.StageType.First
        ' Going back to First deletes the file, so a missing file and First mean the same.
        Assert.False(File.Exists(oUpdate.UpdateFile))
    End Sub

    <Fact>
    Public Sub CycleGoesFromDownloadThroughReplaceToTheRunningProgram()
        Dim oUpdate As New RecordingUpdate With {.UpdateFile = Path.Combine(msFolder, "update.txt")}
        ' In First, DoCheck returns True, so the start goes on; DoUpdate then downloads and moves
        ' the stage to Second.
        Assert.True(oUpdate.DoCheck())
        oUpdate.DoUpdate()
        Assert.Equal(AutomaticUpdate.StageType.Second, oUpdate.Stage)
        ' Second: the downloaded program replaces the main one and this start ends.
        Assert.False(oUpdate.DoCheck())
        Assert.Equal(AutomaticUpdate.StageType.Third, oUpdate.Stage)
        ' Third: the download is removed and the program runs.
        Assert.True(oUpdate.DoCheck())
        Assert.Equal(AutomaticUpdate.StageType.First, oUpdate.Stage)
        ' Across the three checks, each step runs once and in this order.
        Assert.Equal(New String() {"download", "rename", "run"}, oUpdate.Steps.ToArray)
    End Sub

    <Fact>
    Public Sub MainProgramIsTheFileThatRuns()
        Dim oUpdate As New AutomaticUpdate
        ' MainExe names the assembly's own file, and that file exists.
        Assert.Equal(Path.GetFileName(GetType(AutomaticUpdate).Assembly.Location), Path.GetFileName(oUpdate.MainExe))
        Assert.True(File.Exists(oUpdate.MainExe))
    End Sub

    <Fact>
    Public Sub NewerVersionIsFoundOnlyWhenTheServedOneDiffers()
        Dim oServer As New UpdateServer.StaticServer(msFolder, 0)
        oServer.Start()
        ' Web requests go through the local server, which serves the files of the test folder.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & oServer.Port)
        Dim sVersion As String = GetType(AutomaticUpdate).Assembly.GetName.Version.ToString
        File.WriteAllText(Path.Combine(msFolder, "latestwebby.xml"), "<latest><version>" & sVersion & "</version></latest>")
        Assert.False(SoftwareMaintenance.DoLookForNewerVersion())
        File.WriteAllText(Path.Combine(msFolder, "latestwebby.xml"), "<latest><version>9.9.9.9</version></latest>")
        Assert.True(SoftwareMaintenance.DoLookForNewerVersion())
        ' With the server gone there is nothing newer to offer.
        oServer.Stop()
        ' A server that cannot be reached counts as no newer version rather than an error.
        Assert.False(SoftwareMaintenance.DoLookForNewerVersion())
    End Sub

End Class
