Imports System.IO
Imports System.IO.Compression
Imports Xunit

'Runs the built launcher as a user does, as a process under Mono with the stand-in vsolrara.exe beside it.
'Each test has its own program folder (so its own data folder), HOME and TMPDIR, and removes them after.
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' Folder name under the common application data folder; the maintenance marker and each test's
    ''' data folder both sit beneath it, and Dispose removes it only once it is empty.
    ''' </summary>
    Const Company = "Contoso Engineering"
    ReadOnly common As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    ''' <summary>
    ''' The maintenance tests create this marker file; it lies in a shared folder outside root, so
    ''' Dispose deletes it on its own.
    ''' </summary>
    ReadOnly maintenanceValid As String = Path.Combine(New SolriDex.CommonApplicationData(Company, "Solrara", True).ApplicationFolderPath, "mvalid.dat")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own random root.
    ''' </summary>
    ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ReadOnly programFolder As String
    ReadOnly dataFolder As String
    ReadOnly home As String = Path.Combine(root, "home")
    ReadOnly temp As String = Path.Combine(root, "temp")
    ''' <summary>
    ''' The download sits in the folder passed to the launcher as TMPDIR, under the zip name the
    ''' tests expect it to look for.
    ''' </summary>
    ReadOnly download As String = Path.Combine(root, "temp", "vsolrarazip4.zip")
    ''' <summary>
    ''' The test output folder, holding the built launcher, vsolrara.exe and a "newer" subfolder.
    ''' </summary>
    ReadOnly built As String = AppDomain.CurrentDomain.BaseDirectory
    ReadOnly filer As New ClsFileHelper

    Public Sub New()
        ' A random file name has a dot (for example "ab12cd34.efg" gives
        ' "SolraraTestab12cd34efg"), so the dot is dropped; the data folder reuses this name.
        Dim name = "SolraraTest" + Path.GetFileName(root).Replace(".", "")
        programFolder = Path.Combine(root, name)
        dataFolder = Path.Combine(common, Company, "SolraraProgram", name)
        Directory.CreateDirectory(programFolder)
        Directory.CreateDirectory(home)
        Directory.CreateDirectory(temp)
        ' Only top-level files are copied, so the program folder starts with the older
        ' vsolrara.exe and the "newer" subfolder stays behind.
        For Each builtFile In Directory.GetFiles(built)
            File.Copy(builtFile, Path.Combine(programFolder, Path.GetFileName(builtFile)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(maintenanceValid)
        If Directory.Exists(dataFolder) Then Directory.Delete(dataFolder, True)
        Directory.Delete(root, True)
        ' Runs from the innermost folder outward so that each parent can be empty once its child
        ' is gone; folders still holding other entries are kept.
        For Each folder In {Path.Combine(common, Company, "SolraraProgram"), Path.Combine(common, Company, "Solrara"), Path.Combine(common, Company)}
            If Directory.Exists(folder) AndAlso Directory.GetFileSystemEntries(folder).Length = 0 Then Directory.Delete(folder)
        Next
    End Sub

    Private Sub RunLauncher(ParamArray args As String())
        ' Only the launcher path is quoted; arguments are joined with spaces as given, so callers
        ' quote any argument that contains spaces themselves.
        Dim info As New ProcessStartInfo("mono", """" + Path.Combine(programFolder, "SolraraStart.exe") + """ " + String.Join(" ", args)) With {.UseShellExecute = False}
        info.EnvironmentVariables("HOME") = home
        info.EnvironmentVariables("TMPDIR") = temp
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using launcher = Process.Start(info)
            ' After 90 seconds a hung launcher is killed, so the test fails on its asserts instead
            ' of blocking.
            If Not launcher.WaitForExit(90000) Then launcher.Kill()
        End Using
    End Sub

    Private Sub MakeDownload()
        Using zip = ZipFile.Open(download, ZipArchiveMode.Create)
            zip.CreateEntryFromFile(Path.Combine(built, "newer", "vsolrara.exe"), "vsolrara.exe")
        End Using
    End Sub

    <Fact>
    Public Sub CommandLineHandsEveryArgumentOn()
        ' Two quoted arguments with spaces must each arrive as one line, without their quotes.
        RunLauncher("""first one""", "second", """third one""")
        Assert.Equal({"first one", "second", "third one"}, File.ReadAllLines(Path.Combine(programFolder, "vsolrara.args")))
    End Sub

    <Fact>
    Public Sub WithMaintenanceAndAutoInstallTheNewerDownloadIsInstalled()
        ' An empty file is enough; the tests use its presence as the maintenance condition.
        File.WriteAllText(maintenanceValid, "")
        RunLauncher()
        'the first run copies the program folder's files to the data folder
        Assert.Equal("9.0.0.0", filer.GetFileVersion(Path.Combine(dataFolder, "vsolrara.exe")))

        ' The first run wrote a user.config under HOME; an autoInstall setting set to True is
        ' spliced in just before MustUpgrade, so the second run sees it.
        Dim userConfig = Directory.GetFiles(home, "user.config", SearchOption.AllDirectories)(0)
        File.WriteAllText(userConfig, File.ReadAllText(userConfig).Replace("<setting name=""MustUpgrade""", "<setting name=""autoInstall"" serializeAs=""String""><value>True</value></setting><setting name=""MustUpgrade"""))
        MakeDownload()
        RunLauncher("one")

        Assert.Equal("10.0.0.0", filer.GetFileVersion(Path.Combine(dataFolder, "vsolrara.exe")))
        ' The zip itself must also be copied byte for byte into the data folder.
        Assert.Equal(File.ReadAllBytes(download), File.ReadAllBytes(Path.Combine(dataFolder, "vsolrarazip4.zip")))
        Assert.Equal({"one"}, File.ReadAllLines(Path.Combine(dataFolder, "vsolrara.args")))
    End Sub

    <Fact>
    Public Sub WithoutMaintenanceNothingIsInstalled()
        MakeDownload()
        RunLauncher("one")
        Assert.False(File.Exists(Path.Combine(dataFolder, "vsolrara.exe")))
        Assert.False(File.Exists(Path.Combine(dataFolder, "vsolrarazip4.zip")))
        Assert.Equal({"one"}, File.ReadAllLines(Path.Combine(programFolder, "vsolrara.args")))
    End Sub

    <Fact>
    Public Sub NewerProgramFolderCopyReplacesTheDataFolderCopyAndTheDownload()
        File.WriteAllText(maintenanceValid, "")
        ' The data folder starts with the older copy while the program folder gets the newer one.
        Directory.CreateDirectory(dataFolder)
        File.Copy(Path.Combine(built, "vsolrara.exe"), Path.Combine(dataFolder, "vsolrara.exe"))
        File.Copy(Path.Combine(built, "newer", "vsolrara.exe"), Path.Combine(programFolder, "vsolrara.exe"), True)
        MakeDownload()
        RunLauncher()
        Assert.Equal("10.0.0.0", filer.GetFileVersion(Path.Combine(dataFolder, "vsolrara.exe")))
        ' The download is expected to be removed once the newer program folder copy has been used.
        Assert.False(File.Exists(download))
        Assert.True(File.Exists(Path.Combine(programFolder, "vsolrara.args")))
    End Sub

End Class
