''' <summary>
''' Searches the running processes for the first one whose main module path matches a file name and
''' optionally activates, closes or kills it. Both functions match the same way: with full-path
''' comparison the lowercased paths must be equal, otherwise the lowercased name, prefixed with a
''' backslash, must occur after the path's first character. A match ends the search with True.
''' IsAppRunning only looks at processes with a main window. IsAppRunningInfo also hands back the
''' title, path and process ID. eActionState picks the action.
''' </summary>
Module _AppRunning

    Public Function IsAppRunning(ByVal sFilename As String, Optional ByVal bCompareFullPath As Boolean = False, Optional ByVal nAction As eActionState = eActionState.DoNothing, Optional ByRef nWindowHandle As Integer = -1) As Boolean
        Dim bReturnValue As Boolean = False
        Dim arrProcesses() As Process = System.Diagnostics.Process.GetProcesses()
        Dim proc As Process
        Dim sPath As String
        Dim bPath As Boolean

        For Each proc In arrProcesses
            Try
                ' Windowless processes are skipped; reading MainModule can throw for processes
                ' this one may not inspect, which the outer Catch absorbs.
                If proc.MainWindowHandle.ToInt64() > 0 Then
                    sPath = proc.MainModule.FileName.ToLower
                    If bCompareFullPath Then
                        bPath = (sPath = sFilename.ToLower)
                    Else
                        ' Example: "c:\tools\app.exe" searched for "app.exe" finds "\app.exe" at
                        ' index 8, so it matches.
                        bPath = (sPath.IndexOf("\" & sFilename.ToLower) > 0)
                    End If

                    If bPath Then
                        Try

                            ' The handle is written only when the caller passes 0 or more; the
                            ' default -1 leaves it untouched.
                            If nWindowHandle > -1 Then nWindowHandle = proc.MainWindowHandle

                            ' This second scan only writes titled processes to debug output and
                            ' does not affect the result.
                            Dim arrProcesses2() As Process = System.Diagnostics.Process.GetProcesses()
                            For Each proc2 In arrProcesses2
                                If proc2.MainWindowTitle <> String.Empty Then
                                    Debug.Print(proc2.ProcessName + " # " + proc2.MainWindowTitle + " # " & proc2.Id)
                                End If
                            Next


                            If nAction = eActionState.DoActivate Then
                                ' If activation throws, the Catch below returns False even though
                                ' a match was found.
                                AppActivate(proc.MainWindowTitle)
                            ElseIf nAction = eActionState.DoClose Then
                                proc.CloseMainWindow()
                            ElseIf nAction = eActionState.DoKill Then
                                proc.Kill()
                            End If
                            bReturnValue = True
                            Exit For
                        Catch ex As System.Exception
                            bReturnValue = False
                            Exit For
                        End Try
                    End If
                End If
            Catch ex As System.Exception
                ' A failure on one process skips it and the scan continues.
                Debug.Print("OK IsAppRunning: access denied ")
            End Try
        Next
        ' Disposes every process from the first snapshot, matched or not.
        For Each p As Process In arrProcesses
            p.Dispose()
        Next
        Return bReturnValue
    End Function


    Public Function IsAppRunningInfo(ByVal sFilename As String, ByRef nTitle As String, ByRef nPath As String, ByRef nProcessID As Integer, Optional ByVal bCompareFullPath As Boolean = False, Optional ByVal nAction As eActionState = eActionState.DoNothing, Optional ByRef nWindowHandle As Integer = -1) As Boolean
        Dim bReturnValue As Boolean = False
        Dim arrProcesses() As Process = System.Diagnostics.Process.GetProcesses()
        Dim proc As Process
        Dim sPath As String
        Dim bPath As Boolean
        For Each proc In arrProcesses
            Try
                ' Without the main-window check, background processes can match here too.
                sPath = proc.MainModule.FileName.ToLower
                If bCompareFullPath Then
                    bPath = (sPath = sFilename.ToLower)
                Else
                    bPath = (sPath.IndexOf("\" & sFilename.ToLower) > 0)
                End If

                If bPath Then
                    Try
                        If nWindowHandle > -1 Then nWindowHandle = proc.MainWindowHandle
                        ' These are read before the action; if a read fails, False is returned and
                        ' the outputs set before it keep their values.
                        nTitle = proc.MainWindowTitle
                        nPath = proc.MainModule.FileName
                        nProcessID = proc.Id
                        If nAction = eActionState.DoActivate Then
                            ' With an empty title the search moves on to the next process, but the
                            ' outputs already hold this process's values, and the result stays
                            ' False unless a later process matches.
                            If nTitle = String.Empty Then Continue For
                            AppActivate(nTitle)
                        ElseIf nAction = eActionState.DoClose Then
                            proc.CloseMainWindow()
                        ElseIf nAction = eActionState.DoKill Then
                            proc.Kill()
                        End If
                        bReturnValue = True
                        Exit For
                    Catch ex As System.Exception
                        bReturnValue = False
                        Exit For
                    End Try
                End If
            Catch ex As System.Exception
                Debug.Print("OK IsAppRunning: access denied ")
            End Try
        Next
        Return bReturnValue
    End Function


    ''' <summary>
    ''' The selected action runs only on the first matching process.
    ''' </summary>
    Public Enum eActionState
        DoNothing = 0
        DoActivate = 1
        DoClose = 2
        DoKill = 3
    End Enum

End Module
