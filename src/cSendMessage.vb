' Finds, messages and ends other desktop applications by scanning the running process list, and
' can also install a font. An eApplication value goes through GetWindowClassName to get a window
' title and an exact process name. SendMessage, KILLApplication and the instance WindowOpen use
' that pair, and RefreshConfig wraps SendMessage. The shared helpers instead take a raw string and
' match it as a case-insensitive substring of a title or process name. Each scan takes a fresh
' GetProcesses snapshot and treats a process whose name or title cannot be read as having an empty
' one, and no state is kept between calls.
Namespace ProgUpdate
Public Class cSendMessage

    ''' <summary>
    ''' Values start at 1. Each member maps to a window title and a process name in
    ''' GetWindowClassName, except EposConfig.
    ''' </summary>
    Public Enum eApplication
        EposApp = 1
        ServerAPP = 2
        EposConfig = 3
        PosLinkKVAPP = 4
        ClockOnOffApp = 5
        KVApplication = 6
        KVServerApplication = 7
        EFTConnect = 8
        KVConnect = 9
        OperaInterface = 10
        EFTConnectV3 = 11
    End Enum

    ''' <summary>
    ''' Result of SendMessage. bCommOK becomes True only when a send to a process found by name
    ''' returned at least 1, or when a failed QUIT_APP send was followed by a kill that did not
    ''' throw. iResult holds the return of the last send made.
    ''' </summary>
    Public Structure SENDMESSAGE_RESULT
        Dim bCommOK As Boolean
        Dim iResult As IntPtr
    End Structure

    ''' <summary>
    ''' Returned by KILLApplication. m_iFoundAppCount counts every process whose name matched,
    ''' whether or not its kill succeeded, and m_szErr keeps only the message of the last failed
    ''' kill.
    ''' </summary>
    Public Class cKillAppResult
        Public m_iFoundAppCount As Integer
        Public m_szErr As String = String.Empty
    End Class

    ''' <summary>
    ''' Reports only bCommOK, which the fallback send in SendMessage never sets. True therefore
    ''' means a process with the expected name was found and the send for it succeeded; a reply
    ''' reached only through the fallback still gives False.
    ''' </summary>
    Public Function RefreshConfig(ByVal eApp As eApplication) As Boolean
        Dim tRes As cSendMessage.SENDMESSAGE_RESULT = SendMessage(eApp, "REFRESHCONFIG")
        Return tRes.bCommOK
    End Function


    ' http://www.vbforums.com/archive/index.php/t-469503.html
    Public Shared Sub AddFont(ByVal szFontFile As String)
        ' Loads the font file to read its family name, registers the file with the system by bare
        ' file name, and records family name to file name under the machine's Fonts registry key.
        ' A missing file prints usage and returns without touching the registry.
        Dim oFontFile As IO.FileInfo = New IO.FileInfo(szFontFile)

        Dim bOK As Boolean = False
        Dim szFileName As String
        Dim oFont As Microsoft.Win32.RegistryKey
        Dim oFonts As Drawing.Text.PrivateFontCollection = New System.Drawing.Text.PrivateFontCollection()
        Dim szFamilyName As String

        If oFontFile.Exists = False Then
            Console.WriteLine("Font file not found." & vbLf)
            Usage()
            Exit Sub
        End If

        Try
            ' Each level is opened writable. A denied access, or a missing level whose Nothing
            ' makes the next OpenSubKey throw, is caught and leaves oFont Nothing, so the sub then
            ' does nothing.
            oFont = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software", True).OpenSubKey("Microsoft", True).OpenSubKey("Windows NT", True).OpenSubKey("CurrentVersion", True).OpenSubKey("Fonts", True)
        Catch ex As Exception
            oFont = Nothing
        End Try

        If Not oFont Is Nothing Then
            szFileName = GetFileName(szFontFile)
            Try
                ' A file that is not a readable font throws to the caller, after the Finally.
                oFonts.AddFontFile(szFontFile)
                ' Only the first family in the collection is used. The registry value name is that
                ' family name and its data is the file name without its directory.
                szFamilyName = oFonts.Families(0).Name
                If Not szFamilyName Is Nothing Then
                    Try
                        NativeMethods.AddFontResource(szFileName)
                        oFont.SetValue(szFamilyName, szFileName)
                        bOK = True
                    Catch ex As Exception
                        bOK = False
                    End Try
                End If
            Finally
                ' Runs even when AddFontFile throws, so the registry key and font collection are
                ' released before the exception leaves the sub.
                oFont.Close()
                oFonts.Dispose()
            End Try
            ' The message below is sent only when both AddFontResource and the registry write
            ' completed without throwing.
            If bOK = True Then
                NativeMethods.SendMessage(New IntPtr(65535), 29, 0, IntPtr.Zero)
            End If
        End If

    End Sub

    Private Shared Function GetFileName(ByRef fullPath As String) As String
        ' Text after the last backslash: "C:\Fonts\a.ttf" gives "a.ttf". With no backslash
        ' LastIndexOf returns -1, so the start is 0 and the whole string comes back.
        GetFileName = fullPath.Substring(fullPath.LastIndexOf("\") + 1)
    End Function

    Private Shared Function GetFontName(ByRef fileName As String) As String
        ' Text before the first dot: "a.ttf" gives "a". With no dot IndexOf returns -1 and
        ' Substring throws ArgumentOutOfRangeException.
        GetFontName = fileName.Substring((0), (fileName.IndexOf(".")))
    End Function

    Public Shared Sub Usage()
        Console.WriteLine("FontResource [add|rem] <font>")
        Console.WriteLine(vbLf & "Any changes will not persist a reboot - to do so, remove the font entry from the registry.")
    End Sub

    ''' <summary>
    ''' Returns the main window handle of the first process, in GetProcesses order, whose main
    ''' window title contains szProcess ignoring case, or IntPtr.Zero when none does. Processes
    ''' without a main window have an empty title and never match.
    ''' </summary>
    Public Shared Function WindowHandle(ByVal szProcess As String) As IntPtr
        Dim szTitle As String
        Dim szSearch As String
        Dim theProc As Process
        Dim pTarget As IntPtr = [IntPtr].Zero
        Dim processes As Process() = Process.GetProcesses

        szSearch = szProcess.ToLower

        For Each theProc In processes

            If Not theProc Is Nothing Then
                Try
                    szTitle = theProc.MainWindowTitle
                Catch ex As Exception
                    szTitle = String.Empty
                End Try
                If szTitle IsNot Nothing Then
                    If szTitle.Length > 0 Then
                        If szTitle.ToLower.Contains(szSearch) = True Then
                            pTarget = theProc.MainWindowHandle
                            Exit For
                        End If
                    End If
                End If
                theProc.Dispose()
            End If

        Next
        Return pTarget
    End Function

    ''' <summary>
    ''' Uses the same title test as WindowHandle but walks every process, counting matches and
    ''' returning True for at least one. An empty szProcess is contained in any non-empty title, so
    ''' it returns True whenever any process has a titled main window.
    ''' </summary>
    Public Shared Function WindowTitleOpen(ByVal szProcess As String) As Boolean
        Dim szTitle As String
        Dim szSearch As String
        Dim iAppFoundCount As Long = 0
        Dim theProc As Process
        Dim processes As Process() = Process.GetProcesses

        szSearch = szProcess.ToLower

        For Each theProc In processes

            If Not theProc Is Nothing Then
                Try
                    szTitle = theProc.MainWindowTitle
                Catch ex As Exception
                    szTitle = String.Empty
                End Try

                If szTitle IsNot Nothing Then
                    If szTitle.Length > 0 Then
                        If szTitle.ToLower.Contains(szSearch) = True Then
                            iAppFoundCount += 1
                        End If
                    End If
                End If

                theProc.Dispose()
            End If

        Next


        If iAppFoundCount > 0 Then
            WindowTitleOpen = True
        Else
            WindowTitleOpen = False
        End If
    End Function

    ''' <summary>
    ''' Matches on process name rather than window title, as a case-insensitive substring: "kv"
    ''' matches both "poslinkkv" and "kvserver". The instance overload compares whole names instead.
    ''' </summary>
    Public Shared Function WindowOpen(ByVal szProcess As String) As Boolean
        Dim szName As String
        Dim szSearch As String
        Dim iAppFoundCount As Long = 0
        Dim theProc As Process
        Dim processes As Process() = Process.GetProcesses

        szSearch = szProcess.ToLower

        For Each theProc In processes

            If Not theProc Is Nothing Then
                Try
                    szName = theProc.ProcessName
                Catch ex As Exception
                    szName = String.Empty
                End Try

                If szName IsNot Nothing Then
                    If szName.Length > 0 Then
                        If szName.ToLower.Contains(szSearch.ToLower) = True Then
                            iAppFoundCount += 1
                        End If
                    End If
                End If

                theProc.Dispose()
            End If

        Next


        If iAppFoundCount > 0 Then
            WindowOpen = True
        Else
            WindowOpen = False
        End If
    End Function

    ''' <summary>
    ''' Counts running processes whose name equals the current process's name, ignoring case. The
    ''' current process is itself in the list, so a lone instance gives 1 and a second copy gives 2.
    ''' If the own name cannot be read, the result is 0.
    ''' </summary>
    Public Shared Function WindowOpenCount() As Long
        Dim lCount As Long = 0
        Dim szName As String
        Dim theProc As Process
        Dim pMe As Process = Process.GetCurrentProcess
        Dim szMe As String = String.Empty
        Dim processes As Process() = Process.GetProcesses

        Try
            szMe = pMe.ProcessName.ToLower
        Catch ex As Exception
            szMe = String.Empty
        End Try
        If szMe IsNot Nothing Then
            If szMe.Length > 0 Then
                For Each theProc In processes
                    If Not theProc Is Nothing Then
                        Try
                            szName = theProc.ProcessName
                        Catch ex As Exception
                            szName = String.Empty
                        End Try
                        If szName IsNot Nothing Then
                            If szName.Length > 0 Then
                                If szName.ToLower = szMe Then
                                    lCount += 1
                                End If
                            End If
                        End If
                        theProc.Dispose()
                        theProc = Nothing
                    End If
                Next
            End If
        End If
        pMe.Dispose()
        pMe = Nothing
        Return lCount
    End Function

    ''' <summary>
    ''' Kills every process whose name contains szProcess ignoring case, then rescans, repeating
    ''' while the previous pass found any match. Null or empty input does nothing.
    ''' </summary>
    Public Shared Sub KillApp(ByVal szProcess As String)
        Dim szName As String
        Dim szSearch As String
        Dim iAppFoundCount As Long
        Dim theProc As Process
        Dim processes As Process()
        Dim bContinue As Boolean = True
        Dim iSanity As Integer = 0

        If szProcess IsNot Nothing Then
            If szProcess.Length > 0 Then
                szSearch = szProcess.ToLower
                Do While bContinue = True
                    iAppFoundCount = 0
                    processes = Process.GetProcesses
                    For Each theProc In processes
                        Try
                            szName = theProc.ProcessName
                        Catch ex As Exception
                            szName = String.Empty
                        End Try
                        If szName IsNot Nothing Then
                            If szName.Length > 0 Then
                                If szName.ToLower.Contains(szSearch.ToLower) = True Then
                                    Try
                                        ' Kill failures are ignored but still counted below. A
                                        ' process that cannot be killed therefore keeps the loop
                                        ' going until the pass limit.
                                        theProc.Kill()
                                    Catch ex As Exception
                                    End Try
                                    iAppFoundCount += 1
                                End If
                            End If
                        End If
                        theProc.Dispose()
                    Next
                    If iAppFoundCount > 0 Then
                        bContinue = True
                    Else
                        bContinue = False
                    End If

                    ' Give process time to terminate
                    System.Threading.Thread.Sleep(500)
                    ' iSanity reaches 6 on the sixth pass and ends the loop, giving at most six
                    ' passes and about three seconds of sleep. The last pass sleeps too, even when
                    ' it found nothing.
                    iSanity += 1
                    If iSanity > 5 Then
                        Exit Do
                    End If
                Loop
            End If
        End If

    End Sub

    ''' <summary>
    ''' EposConfig and any unlisted value leave both strings empty. Names are matched whole, so
    ''' "poslink" does not match "poslinkkv", nor "eftconnect" "eftconnectv3".
    ''' </summary>
    Private Sub GetWindowClassName(ByVal eApp As eApplication, ByRef szWindow As String, ByRef szClassName As String)
        ' Both outputs are reset first, so callers get empty strings for any value the Select does
        ' not set.
        szWindow = ""
        szClassName = ""

        Select Case eApp
            Case eApplication.EposApp
                szWindow = "Epos Application"
                szClassName = "poslink"
            Case eApplication.PosLinkKVAPP
                szWindow = "KVMonitor"
                szClassName = "poslinkkv"
            Case eApplication.ClockOnOffApp
                szWindow = "Time And Attendance"
                szClassName = "clockonclockoff"
            Case eApplication.ServerAPP
                szWindow = "Epos Server"
                szClassName = "eposserver"
            Case eApplication.KVServerApplication
                szWindow = "KV Server"
                szClassName = "kvserver"
            Case eApplication.KVApplication
                szWindow = "KV Application"
                szClassName = "kvapplication"
            Case eApplication.KVConnect
                szWindow = "KV Connect"
                szClassName = "kvconnect"
            Case eApplication.OperaInterface
                szWindow = "Access Opera Interface"
                szClassName = "accessoperainterface"
            Case eApplication.EFTConnect
                ' v2
                szWindow = "eftconnect"
                szClassName = "eftconnect"
            Case eApplication.EFTConnectV3
                ' v3
                szWindow = "EFTConnect"
                szClassName = "eftconnectv3"
            ' Nothing is set here. SendMessage therefore skips its process scan and goes straight
            ' to the fallback send with an empty title, and KILLApplication returns a zero count.
            Case eApplication.EposConfig
        End Select
    End Sub

    ''' <summary>
    ''' For each running process whose name equals the mapped name ignoring case, passes the mapped
    ''' title and szMessage to NativeMethods.SendCopyDataMsg. The call uses the title, not the
    ''' matched process, so two matching processes mean two sends with the same title and iResult
    ''' keeps the second result.
    ''' </summary>
    Public Function SendMessage(ByVal Application As eApplication, ByVal szMessage As String) As SENDMESSAGE_RESULT
        Dim szWindow As String = String.Empty
        Dim szClassName As String = String.Empty
        Dim eResult As SENDMESSAGE_RESULT
        eResult.bCommOK = False
        eResult.iResult = IntPtr.Zero

        GetWindowClassName(Application, szWindow, szClassName)

        If szClassName.Length > 0 Then
            Dim theProc As Process
            Dim szName As String
            Dim processes As Process()
            processes = Process.GetProcesses

            For Each theProc In processes
                Try
                    szName = theProc.ProcessName
                Catch ex As Exception
                    szName = String.Empty
                End Try

                If szName IsNot Nothing Then
                    If szName.Length > 0 Then
                        If szName.ToLower = szClassName.ToLower Then
                            eResult.iResult = NativeMethods.SendCopyDataMsg(szWindow, szMessage)
                            ' A return below 1 counts as failure. For any message but QUIT_APP
                            ' that failure leaves bCommOK as it was, so an earlier successful send
                            ' in the loop still stands.
                            If eResult.iResult.ToInt64 < 1 Then
                                ' Did it fail because we tried to close the app and it did
                                If szMessage = "QUIT_APP" Then
                                    Try
                                        theProc.Kill()
                                        ' Set only if Kill does not throw. A failed kill leaves
                                        ' bCommOK unchanged, which lets the fallback send run when
                                        ' no earlier send succeeded.
                                        eResult.bCommOK = True
                                    Catch ex As Exception
                                    End Try
                                End If
                            Else
                                eResult.bCommOK = True
                            End If
                        End If
                    End If
                End If

                theProc.Dispose()
            Next

        End If

        ' Runs when no scan send succeeded, even if no process matched. It reaches windows whose
        ' process name differs, and overwrites iResult.
        If eResult.bCommOK = False Then
            eResult.iResult = NativeMethods.SendCopyDataMsg(szWindow, szMessage)
        End If


        Return eResult
    End Function

    ''' <summary>
    ''' Kills every process whose name equals the mapped process name ignoring case. Unlike the
    ''' shared KillApp it makes one pass, does not wait or rescan, and reports kill errors instead
    ''' of ignoring them.
    ''' </summary>
    Public Function KILLApplication(ByVal Application As eApplication) As cKillAppResult
        Dim szWindow = ""
        Dim szClassName = ""
        Dim KillAppResult As New cKillAppResult

        KillAppResult.m_iFoundAppCount = 0
        KillAppResult.m_szErr = String.Empty
        GetWindowClassName(Application, szWindow, szClassName)

        If szClassName.Length > 0 Then
            Dim theProc As Process
            Dim szName As String
            Dim processes As Process()
            processes = Process.GetProcesses

            For Each theProc In processes
                Try
                    szName = theProc.ProcessName
                Catch ex As Exception
                    szName = String.Empty
                End Try

                If szName IsNot Nothing Then
                    If szName.Length > 0 Then
                        If szName.ToLower = szClassName.ToLower Then
                            KillAppResult.m_iFoundAppCount += 1
                            Try
                                theProc.Kill()
                            Catch ex As Exception
                                KillAppResult.m_szErr = ex.Message
                            End Try
                        End If
                    End If
                End If

                theProc.Dispose()
            Next

        End If
        Return KillAppResult
    End Function

    ''' <summary>
    ''' True when FindWindow finds a window with the mapped title, and then iInstanceCount is not
    ''' checked. Otherwise it is True only when at least iInstanceCount processes have the mapped
    ''' name. Example: iInstanceCount 2 with one windowless matching process gives False, while
    ''' iInstanceCount 0 or less gives True even with none running.
    ''' </summary>
    Public Function WindowOpen(ByVal Application As eApplication, ByVal iInstanceCount As Integer) As Boolean

        Dim szWindow = ""
        Dim szClassName = String.Empty
        Dim bWindowOpen As Boolean = False
        Dim iWinCount As Integer = 0
        Dim iHandle As IntPtr


        GetWindowClassName(Application, szWindow, szClassName)

        ' try to find window
        iHandle = NativeMethods.FindWindow(Nothing, szWindow)
        If iHandle.ToInt64 > 0 Then
            bWindowOpen = True
        End If
        ' A negative handle value fails both this test and the one above, so it skips the process
        ' count and returns False.
        If iHandle.ToInt64 = 0 Then
            ' no window assume no process running
            ' Go thru list of processes and look for an app with the correct class name
            Dim theProc As Process
            Dim szName As String
            Dim processes As Process()
            processes = Process.GetProcesses

            For Each theProc In processes
                Try
                    szName = theProc.ProcessName
                Catch ex As Exception
                    szName = String.Empty
                End Try

                If szName IsNot Nothing Then
                    If szName.Length > 0 Then
                        If szName.ToLower = szClassName.ToLower Then
                            iWinCount += 1
                        End If
                    End If
                End If

                theProc.Dispose()
            Next
            If iWinCount >= iInstanceCount Then
                bWindowOpen = True
            End If
        End If

        Return bWindowOpen
    End Function

End Class
End Namespace
