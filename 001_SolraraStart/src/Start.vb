Imports System.Threading

Imports System.IO
Imports Microsoft.Win32

Module Start

    Dim weblocation As String = "http://downloads.example/files/vsolrarazip4.zip"
    Dim downloadFile = "vsolrarazip4.zip"
    ''' <summary>
    ''' dataFolder is "SolraraProgram\" plus the name of the folder holding the running executable,
    ''' so an executable in C:\Apps\Solrara4 gives "SolraraProgram\Solrara4" and each install folder
    ''' gets its own data copy.
    ''' </summary>
    Dim dataFolder = "SolraraProgram\" + New DirectoryInfo(System.IO.Path.GetDirectoryName(Application.ExecutablePath)).Name
    ''' <summary>
    ''' Only whether this file exists matters: Main checks it once to set maintenanceValidFlag, and
    ''' its contents are never read here.
    ''' </summary>
    Dim maintenanceValid = New CommonApplicationData("Contoso Engineering", "Solrara", True).ApplicationFolderPath + "\mvalid.dat"
    Dim maintenanceValidFlag As Boolean = False
    ''' <summary>
    ''' The zip in the temp folder is the package to install, and downloadDestination keeps a copy
    ''' of it after a successful unzip; RunStart compares the sizes of the two to tell whether the
    ''' temp zip has already been installed.
    ''' </summary>
    Dim downloadLocation = Path.GetTempPath() + downloadFile
    Dim downloadDestination = New CommonApplicationData("Contoso Engineering", dataFolder, True).ApplicationFolderPath + "\" + downloadFile
    ''' <summary>
    ''' Runs the splash form; it is started only on the interactive path in Main, never for
    ''' command-line runs.
    ''' </summary>
    Public threadShowForm As New System.Threading.Thread(AddressOf ShowThreadedForm)


    <STAThread()>
    Public Sub Main()
        ' Element 0 is the executable path, so real arguments start at index 1.
        Dim ArgStore() As String = System.Environment.GetCommandLineArgs()

        ' Carries settings over from a previous version once, then clears the flag and saves so
        ' later starts skip the upgrade.
        If My.Settings.MustUpgrade Then
            My.Settings.Upgrade()
            My.Settings.MustUpgrade = False
            My.Settings.Save()
        End If

        maintenanceValidFlag = IO.File.Exists(maintenanceValid)

        ' Without the maintenance file, automatic installing is switched off whatever was saved
        ' before.
        If maintenanceValidFlag = False Then
            My.Settings.autoInstall = False
        End If

        ' Three or more elements means at least two real arguments: all of them are quoted and
        ' joined, for example {exe, "a b", "c"} gives """a b"" ""c"" ", and then the program ends
        ' straight away.
        If ArgStore Is Nothing OrElse ArgStore.Length >= 3 Then

            Dim parameters As String = ""

            If Not ArgStore Is Nothing Then
                For i = 1 To ArgStore.Length - 1
                    parameters = parameters + """" + ArgStore(i) + """ "
                Next i
            End If


            RunStart("vsolrara.exe", parameters, parameters, True)

            'no splash for command line
            End
        End If

        ' The splash runs on its own thread while this thread does the version checks and launch;
        ' End then stops the whole program.
        Call threadShowForm.Start()

        RunWithFirstArgument()

        ' Saves any autoInstall choice made during RunStart.
        My.Settings.Save()
        End
    End Sub

    Private Sub ShowThreadedForm()
        StartingForm.Show()
        StartingForm.FadeIn()
        Thread.Sleep(10000)
    End Sub

    ''' <summary>
    ''' Forwards only the first argument, quoted; with no arguments, Nothing is passed so the
    ''' started program gets no arguments.
    ''' </summary>
    Private Sub RunWithFirstArgument()

        Dim ArgStore() As String = System.Environment.GetCommandLineArgs()
        Dim parameters As String

        If ArgStore.Length > 1 Then
            parameters = """" + ArgStore(1) + """"
        Else
            parameters = Nothing
        End If
        RunStart("vsolrara.exe", parameters, parameters, False)

    End Sub

    ''' <summary>
    ''' Chooses which copy of fileExe to start: the one in the data folder or the one beside this
    ''' launcher. Outside run-only mode it may first refresh the data copy from the program folder
    ''' or from the downloaded zip. Returns True in run-only mode or after any exception.
    ''' </summary>
    Private Function RunStart(ByVal fileExe As String, ByVal paraString As String, ByVal parameters As String, ByVal commandLine As Boolean) As Boolean
        Dim RunOnlyVersion = Not maintenanceValidFlag

        ' Run-only mode skips all copying and unzipping.
        If commandLine = True Then RunOnlyVersion = True 'for command line programs always run only versions!

        Try

            Dim filer As New ClsFileHelper
            Dim exeFolder As String
            Dim exeLocation As String
            Dim programFolder As String
            Dim programLocation As String
            Dim programName As String

            exeFolder = New CommonApplicationData("Contoso Engineering", dataFolder, True).ApplicationFolderPath
            exeLocation = exeFolder + "\" + fileExe

            programFolder = My.Application.Info.DirectoryPath
            programLocation = programFolder + "\" + fileExe
            programName = System.IO.Path.GetFileNameWithoutExtension(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName)

            Dim CheckRunning As Integer = filer.CountApplicationRunning(programName)

            ' A count above 1 means another instance of this launcher is running besides this one,
            ' so files are not touched.
            If maintenanceValidFlag = False Or CheckRunning > 1 Then RunOnlyVersion = True

            'Run only version

            Dim exeVersion = "0"
            ' "0" stands in for a missing file, so the version comparisons below still work.
            Dim dataVersion = "0"

            If System.IO.File.Exists(programLocation) Then exeVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(programLocation).FileVersion
            If System.IO.File.Exists(exeLocation) Then dataVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(exeLocation).FileVersion

            If RunOnlyVersion = False Then

                ' The program folder is newer than the data copy: the data copy is replaced, and
                ' both zips are deleted so an older download is not unpacked over it.
                If filer.ToVersion(exeVersion) > filer.ToVersion(dataVersion) Then
                    'program upgraded so copy to Data
                    filer.CopyProgramFileToData(programFolder, exeFolder)
                    'Make sure download file is also deleted so it does not overwrite our newly copied data files
                    If System.IO.File.Exists(downloadLocation) Then System.IO.File.Delete(downloadLocation)
                    If System.IO.File.Exists(downloadDestination) Then System.IO.File.Delete(downloadDestination)
                End If

                Try

                    ' Installs from the zip only when it exists and IsApplicationRunning finds no
                    ' running vsolrara process.
                    If System.IO.File.Exists(downloadLocation) AndAlso filer.IsApplicationRunning(System.IO.Path.GetFileNameWithoutExtension(fileExe)) = False Then
                        Dim dataFileVersion = filer.GetFileVersion(exeLocation)
                        Dim downloadSize = filer.GetFileSize(downloadLocation)
                        Dim downloadDestSize = filer.GetFileSize(downloadDestination)

                        ' Equal sizes are treated as "already installed"; for example, if both
                        ' files are 5,000,000 bytes this whole block is skipped.
                        If downloadSize <> downloadDestSize Then 'file is different size so new version
                            Dim downloadFileVersion As String = filer.UnzipFileVersion(downloadLocation, "vsolrara.exe")
                            ' With autoInstall on, a newer zip is installed without asking;
                            ' otherwise the user is asked on the next line.
                            Dim InstallOK As Boolean = filer.ToVersion(downloadFileVersion) > filer.ToVersion(dataFileVersion) AndAlso My.Settings.autoInstall
                            If filer.ToVersion(downloadFileVersion) > filer.ToVersion(dataFileVersion) AndAlso My.Settings.autoInstall = False AndAlso MsgBox(GetNewVersionText() + " " + downloadFileVersion, MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "Solrara Auto Install") = vbYes Then
                                InstallOK = True
                                If MsgBox(GetAutoInstallQuestion(), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Solrara Auto Install") = vbYes Then
                                    My.Settings.autoInstall = True
                                End If
                            End If

                            ' Copying the zip to downloadDestination after unzipping makes the
                            ' sizes match, so the same zip is not offered again on the next start.
                            If InstallOK AndAlso filer.UnzipFile(downloadLocation, exeFolder) = True Then System.IO.File.Copy(downloadLocation, downloadDestination, True)

                        End If
                    End If
                Catch

                End Try
            End If

            ' The data copy is started when it exists, no debugger is attached, and the
            ' program-folder version is not newer; for example, exeVersion 4.2 against dataVersion
            ' 4.3 starts the data copy.
            If System.IO.File.Exists(exeLocation) AndAlso System.Diagnostics.Debugger.IsAttached = False AndAlso filer.ToVersion(exeVersion) <= filer.ToVersion(dataVersion) Then
                Process.Start(New ProcessStartInfo(exeLocation) With {.Arguments = paraString})

            Else
                Process.Start(New ProcessStartInfo(programLocation) With {.Arguments = paraString})

            End If
            Dim tryCount = 0
            ' Polls at most 31 times, 500 ms apart (about 15.5 s), until either program name is
            ' seen, so the started program has time to appear before the launcher ends.
            While (filer.IsApplicationRunning("vsolrara.exe") Or filer.IsApplicationRunning("vsolrara4.exe")) = False And tryCount <= 30
                System.Threading.Thread.Sleep(500)
                tryCount += 1
            End While
        Catch ex As Exception

            ' Any failure counts as run-only, and the wait loop is skipped.
            Return True

        End Try
        Return RunOnlyVersion
    End Function

    ''' <summary>
    ''' Reads Lang from HKLM under Systemv\Settings, falling back to the Wow6432Node path; read
    ''' errors are swallowed, and a missing or unknown value gives English.
    ''' </summary>
    Private Function GetNewVersionText() As String
        'get language
        Dim regLanguage As Object = Nothing
        Dim language As String
        Try
            Dim settingsKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Systemv\Settings")
            If settingsKey Is Nothing Then
                settingsKey = Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Systemv\Settings")
            End If
            If Not settingsKey Is Nothing Then
                regLanguage = settingsKey.GetValue("Lang")
                settingsKey.Close()
            End If
        Catch
            'do nothing
        End Try

        If Not regLanguage Is Nothing Then

            Select Case regLanguage.ToString()
                Case "zh-CHS", "zh"
                    language = "一个新版本可以安装"
                Case "es"
                    language = "Una nueva versión está lista para instalar"
                Case "ru-RU", "ru"
                    language = "Новая версия готова к установке"
                Case Else

                    'use English even if wrong language type
                    language = "A new version is ready to install"
            End Select
        Else
            'use English if return null (should never happen with register setting stored)
            language = "A new version is ready to install"

        End If
        Return language
    End Function

    ''' <summary>
    ''' Uses the same registry lookup as GetNewVersionText, but returns the question about future
    ''' automatic installs.
    ''' </summary>
    Private Function GetAutoInstallQuestion() As String
        'get language
        Dim regLanguage As Object = Nothing
        Dim language As String
        Try
            Dim settingsKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Systemv\Settings")
            If settingsKey Is Nothing Then
                settingsKey = Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Systemv\Settings")
            End If
            If Not settingsKey Is Nothing Then
                regLanguage = settingsKey.GetValue("Lang")
                settingsKey.Close()
            End If
        Catch
            'do nothing
        End Try

        If Not regLanguage Is Nothing Then

            Select Case regLanguage.ToString()
                Case "zh-CHS", "zh"
                    language = "将来自动安装新版本？"
                Case "es"
                    language = "¿Instalar automáticamente nuevas versiones en el futuro?"
                Case "ru-RU", "ru"
                    language = "Автоматически устанавливать новые версии в будущем?"
                Case Else

                    'use English even if wrong language type
                    language = "Automatically install new versions in future?"
            End Select
        Else
            'use English if return null (should never happen with register setting stored)
            language = "Automatically install new versions in future?"

        End If
        Return language
    End Function

End Module
