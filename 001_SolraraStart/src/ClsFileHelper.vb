Imports System.IO
Imports System.IO.Compression

Public Class ClsFileHelper

    'how many processes of that name run
    Public Function CountApplicationRunning(ByVal name As String) As Integer
        Return Process.GetProcessesByName(name).Length
    End Function

    'name may be given with or without .exe
    Public Function IsApplicationRunning(ByVal name As String) As Boolean
        If name.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then name = Path.GetFileNameWithoutExtension(name)
        Return CountApplicationRunning(name) > 0
    End Function

    'the program's files are copied over the data folder's
    Public Sub CopyProgramFileToData(ByVal programFolder As String, ByVal dataFolder As String)
        My.Computer.FileSystem.CopyDirectory(programFolder, dataFolder, True)
    End Sub

    '"0" when there is no file
    Public Function GetFileVersion(ByVal fileName As String) As String
        If Not File.Exists(fileName) Then Return "0"
        Return FileVersionInfo.GetVersionInfo(fileName).FileVersion
    End Function

    'a file version to compare part by part; "0", or one that does not parse, is 0.0
    Public Function ToVersion(ByVal fileVersion As String) As Version
        Dim parsed As Version = Nothing
        If Version.TryParse(fileVersion, parsed) Then Return parsed
        Return New Version(0, 0)
    End Function

    '0 when there is no file
    Public Function GetFileSize(ByVal fileName As String) As Long
        If Not File.Exists(fileName) Then Return 0
        Return New FileInfo(fileName).Length
    End Function

    'the file version of that entry of the zip, "0" when the zip does not hold it
    Public Function UnzipFileVersion(ByVal zipLocation As String, ByVal fileName As String) As String
        Dim tempFile = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + Path.GetExtension(fileName))
        Using zip = ZipFile.OpenRead(zipLocation)
            Dim entry = zip.GetEntry(fileName)
            If entry Is Nothing Then Return "0"
            entry.ExtractToFile(tempFile)
        End Using
        Try
            Return GetFileVersion(tempFile)
        Finally
            File.Delete(tempFile)
        End Try
    End Function

    'every entry is extracted over what is there
    Public Function UnzipFile(ByVal zipLocation As String, ByVal folder As String) As Boolean
        Try
            Using zip = ZipFile.OpenRead(zipLocation)
                For Each entry In zip.Entries
                    Dim target = Path.Combine(folder, entry.FullName)
                    If entry.Name = "" Then
                        Directory.CreateDirectory(target)
                    Else
                        Directory.CreateDirectory(Path.GetDirectoryName(target))
                        entry.ExtractToFile(target, True)
                    End If
                Next
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
