Imports System.Xml
Imports System.IO
Imports System.Net

''' <summary>
''' Entry point at launch: reads the update source from the settings file, installs listed updates
''' the registry does not yet mark as installed, then starts the main program whatever the outcome.
''' </summary>
Module modMain

    ''' <summary>
    ''' Read from the first Update_Location element of the settings file; either a web base address
    ''' or a folder path.
    ''' </summary>
    Private UpdateLocation As String
    ''' <summary>
    ''' Set in Main before any reading; True means HTTP download and False means file copy, wherever
    ''' a list or file is fetched.
    ''' </summary>
    Private WebLocation As Boolean

    ''' <summary>
    ''' One entry per line of updates.txt, filled by ReadUpdatesFile and walked from last to first
    ''' by LoadNewFiles.
    ''' </summary>
    Private UpdatesArray() As String

    Private Const errUserDef As Integer = -2147220504
    Private Const errPrevious As Integer = errUserDef + 1

    Private Const TwoCrLf As String = vbCrLf & vbCrLf
    Private Const StdErrorMsg As String = TwoCrLf & "Application terminated."

    ''' <summary>
    ''' Each installed update name becomes a value under this application and section, written by
    ''' SaveSetting and read back by GetSetting.
    ''' </summary>
    Private Const RegistryApplication As String = "tordaRo"
    Private Const RegistrySection As String = "Updates"

    Private Const ModuleName As String = "modMain"

    Private Const SettingsFile As String = "Settings.xml"
    ''' <summary>
    ''' Started from the startup folder after the update pass, even when reading the settings or
    ''' installing updates fails.
    ''' </summary>
    Private Const MainProgram As String = "mileLia.exe"

    Private f As New frmStart

    Private Const UpdatesIncluded As String = "001"

    ''' <summary>
    ''' Update names built into this program are skipped without a registry check; "001" gives one
    ''' entry, and "001,002" would give two.
    ''' </summary>
    Private UpdatesIncludedArray As Collections.ArrayList = Collections.ArrayList.Adapter(UpdatesIncluded.Split(","))

    Public Sub Main()
        f.Show()
        SetProgress("Checking for updates...")
        If GetUpdateLocation() Then
            WebLocation = UpdateLocation.StartsWith("http://") Or UpdateLocation.StartsWith("https://")
            Dim NoUpdates As Boolean
            ' LoadNewFiles' own result is not checked; the main program starts either way.
            If ReadUpdatesFile(UpdatesArray, NoUpdates) AndAlso Not NoUpdates Then LoadNewFiles()
        End If
        Process.Start(Path.Combine(Application.StartupPath, MainProgram))
        f.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when the settings file loads and the element exists; a missing element
    ''' makes InnerText throw, which the Catch turns into False.
    ''' </summary>
    Public Function GetUpdateLocation() As Boolean
        Try
            Dim Success As Boolean = False
            Dim doc As New XmlDocument
            Dim FileName As String
            ' Both names are relative, so XmlDocument resolves them against the current directory,
            ' not the startup folder.
            If DebugMode Then
                FileName = "../../../Settings.xml"
            Else
                FileName = SettingsFile
            End If
            doc.Load(FileName)
            UpdateLocation = doc.SelectSingleNode("//Update_Location").InnerText
            doc = Nothing
            Success = True
            Return Success
        Catch ex As Exception
            Dim Success As Boolean = False
            If DebugMode Then
                MsgError(ex)
                Stop
            End If
            Return Success
        End Try
    End Function

    ''' <summary>
    ''' Returns False only when the list cannot be fetched or read; a missing local list or a reply
    ''' starting with "&lt;" returns True with NoUpdates set, so Main skips installing.
    ''' </summary>
    Private Function ReadUpdatesFile(ByRef LocalUpdatesArray As Array, ByRef NoUpdates As Boolean) As Boolean
        Try
            Dim Success As Boolean = False
            Dim UpdatesText As String
            If WebLocation Then
                Dim TheUpdatesLocation As String = AddWebSlash(UpdateLocation) & "updates.txt"
                If DownloadText(TheUpdatesLocation, UpdatesText) Then

                    'Check for File Not Found or other web errors.
                    If UpdatesText.StartsWith("<") Then
                        NoUpdates = True
                        Success = True
                        Return Success
                    End If

                Else
                    Exit Function
                End If
            Else
                Dim TheUpdatesLocation As String = Path.Combine(UpdateLocation, "updates.txt")
                If Not DoesFileExist(TheUpdatesLocation) Then
                    NoUpdates = True
                    Success = True
                    Return Success
                End If
                UpdatesText = GetTextFile(TheUpdatesLocation)
            End If
            ' The text was trimmed when read, so trailing blank lines vanish; entries are trimmed
            ' again in LoadNewFiles before use.
            LocalUpdatesArray = UpdatesText.Split(vbCrLf)
            Success = True
            Return Success
        Catch ex As Exception
            Dim Success As Boolean = False
            Return Success
        End Try
    End Function

    ''' <summary>
    ''' Creates the target folder if needed and overwrites any existing file; on any error returns
    ''' False with the exception in ExceptionOut, and the client is disposed on both paths.
    ''' </summary>
    Public Function DownloadFile(ByVal URL As String, ByVal FilePath As String, Optional ByRef ExceptionOut As Exception = Nothing) As Boolean
        Dim Client As New WebClient
        Try
            'Temporary Success, decided in Catch block below.
            Dim Success As Boolean = True
            Dim DirectoryPath As String = Path.GetDirectoryName(FilePath)
            If Not Directory.Exists(DirectoryPath) Then
                Directory.CreateDirectory(DirectoryPath)
            End If
            ' Spaces are escaped, e.g. "upd/my file.dll" becomes "upd/my%20file.dll".
            URL = Web.HttpUtility.UrlPathEncode(URL)
            Client.DownloadFile(URL, FilePath)
            Return Success
        Catch ex As Exception
            Dim Success As Boolean = False
            ExceptionOut = ex
            If DebugMode Then
                Stop
            End If
            Return Success
        Finally
            Client.Dispose()
        End Try
    End Function

    Public Function DownloadData(ByVal URL As String, ByRef Data() As Byte, Optional ByRef ExceptionOut As Exception = Nothing) As Boolean
        Dim Client As New WebClient
        Try
            'Temporary Success, decided in Catch block below.
            Dim Success As Boolean = True
            URL = Web.HttpUtility.UrlPathEncode(URL)
            Data = Client.DownloadData(URL)
            Return Success
        Catch ex As Exception
            Dim Success As Boolean = False
            ExceptionOut = ex
            If DebugMode Then
                Stop
            End If
            Return Success
        Finally
            Client.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed response body in Text; on any error Text keeps its earlier value and the
    ''' result is False.
    ''' </summary>
    Public Function DownloadText(ByVal URL As String, ByRef Text As String) As Boolean
        Dim Success As Boolean = True

        Dim ST As StreamReader
        Dim S As Stream

        Try
            URL = Web.HttpUtility.UrlPathEncode(URL)
            Dim RQ As HttpWebRequest
            Dim RP As WebResponse
            RQ = HttpWebRequest.Create(URL)
            ' HTTP error statuses such as 404 make GetResponse throw a WebException, so they end
            ' in the Catch rather than returning a page.
            RP = RQ.GetResponse()
            S = RP.GetResponseStream()
            ST = New StreamReader(S)
            Text = ST.ReadToEnd.Trim
        Catch ex As Exception
            Success = False
            If DebugMode Then
                f.TopMost = False
                f.Cursor = Cursors.Default
            End If
        Finally
            If ST IsNot Nothing Then ST.Close()
            If S IsNot Nothing Then S.Close()
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Reads the whole file and trims surrounding whitespace; a missing file throws, and both
    ''' callers catch it.
    ''' </summary>
    Private Function GetTextFile(ByVal FileName As String) As String
        Using ST As New StreamReader(FileName)
            Return ST.ReadToEnd.Trim
        End Using
    End Function

    ''' <summary>
    ''' Strips any number of trailing CrLf pairs, e.g. "a" &amp; CrLf &amp; CrLf becomes "a"; a lone
    ''' CR or LF is kept.
    ''' </summary>
    Private Function RemoveCrLfFromEnd(ByVal StringIn As String) As String
        Do While StringIn.EndsWith(vbCrLf)
            StringIn = RemoveFromEnd(StringIn, Len(vbCrLf))
        Loop
        Return StringIn
    End Function
    Private Function RemoveLeadingCrLf(ByVal StringIn As String) As String
        Do While StringIn.StartsWith(vbCrLf)
            StringIn = Mid(StringIn, Len(vbCrLf) + 1)
        Loop
        Return StringIn
    End Function

    ''' <summary>
    ''' Returns StrIn without its last CharsToRemove characters, clamped at empty: "abc" with 5
    ''' gives "".
    ''' </summary>
    Private Function RemoveFromEnd(ByVal StrIn As String, ByVal CharsToRemove As Integer) As String
        Dim Temp As Long
        Temp = Len(StrIn) - CharsToRemove
        If Temp < 0 Then
            Temp = 0
        End If
        RemoveFromEnd = Left(StrIn, Temp)
    End Function

    ''' <summary>
    ''' Walks the list backwards, so when two updates ship the same file name the later-listed one
    ''' wins: with "002" then "003" both listing a.dll, only 003's copy is written. An update is
    ''' marked installed only if all its files load.
    ''' </summary>
    Private Function LoadNewFiles() As Boolean
        Dim FileNames() As String
        Dim Line As String
        ' Keyed on the name before "=>" only, so the same name bound for another folder is skipped
        ' too.
        Dim lstInstalledUpdates As New Collections.ArrayList
        Try
            Dim Success As Boolean = False
            For u As Integer = UpdatesArray.Length - 1 To 0 Step -1
                Dim UpdateFolder As String = UpdatesArray(u).Trim
                If UpdateFolder > "" Then
                    If Not UpdatesIncludedArray.Contains(UpdateFolder) Then
                        SetProgress("Checking update " & UpdateFolder & "...")
                        ' A missing registry value yields the default False, so unknown updates
                        ' get installed.
                        Dim IsInstalled As Boolean = CBool(GetSetting(RegistryApplication, RegistrySection, UpdateFolder, False))
                        If IsInstalled Then
                            SetProgress("Update " & UpdateFolder & " already installed.")
                        Else
                            Dim UpdateOK As Boolean = True
                            SetProgress("Preparing to install update " & UpdateFolder & "...")
                            ' An unreadable filelist.txt ends the whole pass with False, leaving
                            ' earlier-listed updates for the next start; updates already handled
                            ' keep their registry marks.
                            If ReadSingleUpdateFile(UpdateFolder, FileNames) Then
                                'Continue
                                For i As Integer = 0 To FileNames.Length - 1
                                    Line = FileNames(i).Trim
                                    If Line > "" Then
                                        ' Every non-blank line needs "=>"; without it InStr gives
                                        ' 0, Left gets -1 and throws, and the Catch ends the whole
                                        ' pass.
                                        Dim FileName As String = Left(Line, InStr(Line, "=>") - 1).Trim
                                        If Not lstInstalledUpdates.Contains(FileName) Then
                                            'Install Update File
                                            Dim Result As Boolean = LoadSingleFile(UpdateFolder, FileNames(i))
                                            If Result Then
                                                lstInstalledUpdates.Add(FileName)
                                            Else
                                                ' Other files of the update still load, but the
                                                ' update stays unmarked, so it is tried again on the
                                                ' next start.
                                                UpdateOK = False
                                            End If
                                        End If
                                    End If
                                Next
                            Else
                                Return Success
                            End If
                            If UpdateOK Then
                                SaveSetting(RegistryApplication, RegistrySection, UpdateFolder, True)
                            End If
                        End If
                    End If
                End If
            Next
            Success = True
            Return Success
        Catch ex As Exception
            Dim Success As Boolean = False
            If DebugMode Then
                f.TopMost = False
                f.Cursor = Cursors.Default
            End If
            Return Success
        End Try
    End Function

    Private Function ReadSingleUpdateFile(ByVal UpdateFolder As String, ByRef Result As Array) As Boolean
        Try
            Dim Success As Boolean = False
            Dim FileContents As String
            If WebLocation Then
                Dim FileName As String = AddWebSlash(UpdateLocation) & AddWebSlash(UpdateFolder) & "filelist.txt"
                If Not DownloadText(FileName, FileContents) Then
                    Exit Function
                End If
            Else
                Dim FileName As String = Path.Combine(UpdateLocation, Path.Combine(UpdateFolder, "filelist.txt"))
                FileContents = GetTextFile(FileName)
            End If
            ' The VB Split function splits on the whole CrLf pair.
            Result = Split(FileContents, vbCrLf)
            Success = True
            Return Success
        Catch ex As Exception
            Dim Success As Boolean = False
            Return Success
        End Try
    End Function

    ''' <summary>
    ''' Installs one "name =&gt; folder" line, where the folder may start with the $(AppPath) token
    ''' for the startup folder; returns False without writing when the target lies outside the
    ''' startup folder.
    ''' </summary>
    Private Function LoadSingleFile(ByVal UpdateFolder As String, ByVal UpdateString As String) As Boolean
        Try
            Dim Success As Boolean = False
            Dim FileName As String = Left(UpdateString, InStr(UpdateString, "=>") - 1).Trim
            Dim FilePath As String = Mid(UpdateString, InStr(UpdateString, "=>") + 2).Trim

            If FilePath = "$(AppPath)" Then
                FilePath = Application.StartupPath
            Else
                ' Length 11, so Mid from position 12 keeps the rest, e.g. "$(AppPath)\plugins"
                ' becomes StartupPath combined with "plugins".
                Dim Temp As Integer = Len("$(AppPath)\")
                If FilePath.StartsWith("$(AppPath)\") Then
                    FilePath = Path.Combine(Application.StartupPath, Mid(FilePath, Temp + 1))
                End If
            End If
            Dim TargetFile As String = Path.Combine(FilePath, FileName)
            ' Targets reached through "..\" or another drive fail this test, count as a failed
            ' file and keep the update unmarked.
            If Not IsInsideFolder(Application.StartupPath, TargetFile) Then
                Return Success
            End If
            SetProgress("Loading file " & FileName & "...")
            If WebLocation Then
                Dim UpdateFileLocation As String = AddWebSlash(UpdateLocation) & AddWebSlash(UpdateFolder) & FileName
                If Not DownloadFile(UpdateFileLocation, TargetFile) Then
                    Exit Function
                End If
            Else
                Dim UpdateFileLocation As String = Path.Combine(Path.Combine(UpdateLocation, UpdateFolder), FileName)
                If Not CopyFile(UpdateFileLocation, TargetFile) Then
                    Exit Function
                End If
            End If
            Success = True
            Return Success
        Catch ex As Exception
            Dim Success As Boolean = False
            Return Success
        End Try
    End Function

    ''' <summary>
    ''' Creates the target folder and overwrites an existing file; any error returns False.
    ''' </summary>
    Private Function CopyFile(ByVal FilePath As String, ByRef NewFilePath As String) As Boolean
        Try
            Dim Success As Boolean = False
            Directory.CreateDirectory(Path.GetDirectoryName(NewFilePath))
            File.Copy(FilePath, NewFilePath, True)
            Success = True
            Return Success
        Catch ex As Exception
            Dim Success As Boolean = False
            Return Success
        End Try
    End Function

    ''' <summary>
    ''' Main never calls Application.Run, so DoEvents is what lets the form repaint the new text
    ''' while the work runs on this thread.
    ''' </summary>
    Private Sub SetProgress(ByVal Progress As String)
        f.lblProgress.Text = Progress
        Application.DoEvents()
    End Sub

    Private Function DoesFileExist(ByVal FilePath As String) As Boolean
        DoesFileExist = File.Exists(FilePath)
    End Function

    ''' <summary>
    ''' Adds exactly one separator to the base before the prefix test, so "C:\App\x.dll" passes but
    ''' "C:\AppOld\x.dll" does not; case is ignored.
    ''' </summary>
    Private Function IsInsideFolder(ByVal BaseFolder As String, ByVal TargetPath As String) As Boolean
        Dim BaseFull As String = Path.GetFullPath(BaseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim TargetFull As String = Path.GetFullPath(TargetPath)
        Return TargetFull.StartsWith(BaseFull, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function AddWebSlash(ByVal StrIn As String) As String
        Dim Result As String
        Result = StrIn.Trim
        If Not (Result.EndsWith("\") Or Result.EndsWith("/")) Then
            Result = Result & "/"
        End If
        AddWebSlash = Result
    End Function

    Private Function AddLessMore(ByVal StrIn As String) As String
        Return "<" & StrIn.Trim & ">"
    End Function

    Private Sub MsgError(ByVal Message As String)
        MsgBox(Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Error")
    End Sub
    Private Sub MsgError(ByVal ex As Exception)
        ' Clears TopMost and resets the cursor first so the message box is not covered by the
        ' form.
        f.TopMost = False
        f.Cursor = Cursors.Default
        MsgError(ex.Message)
    End Sub

    ''' <summary>
    ''' True only while a debugger is attached; it switches the settings path and enables message
    ''' boxes and Stop breakpoints.
    ''' </summary>
    Private ReadOnly Property DebugMode() As Boolean
        Get
            Return Debugger.IsAttached
        End Get
    End Property

End Module
