' Moves and resizes another application's top-level window to a percentage-based rectangle on a
' chosen monitor, driven entirely by command-line arguments, and then exits.
' MainWindow_Initialized parses the arguments into shared fields and locates the target handle. It
' takes either the foreground window or enumerates visible titled windows through EnumWindows and
' matches them against a Like pattern, optionally retrying once per second. The handle is stored
' in myhWnd, which GetScreenIdFromWindow and SetWindowPosition read, so a window must be found
' before either runs. Failures set ERROR_STATE and go through ERROR_CASE, which shows a message
' box and shuts the application down.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows

''' <summary>
''' Shape of the per-window callback EnumWindows invokes; returning False stops the enumeration. The
''' instance method EnumWindowsCallback is passed as this delegate via AddressOf.
''' </summary>
Public Delegate Function EnumWindowsCallback(ByVal hwnd As IntPtr, ByVal lParam As IntPtr) As Boolean

Partial Public Class MainWindow
    <DllImport("user32.dll")>
    Private Shared Function EnumWindows(ByVal lpEnumFunc As EnumWindowsCallback, ByVal lParam As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function IsWindow(ByVal hwnd As IntPtr) As Boolean
    End Function

    Public Declare Function GetParent Lib "user32.dll" (ByVal hwnd As Integer) As Integer

    Public Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    ''' <summary>
    ''' Sequential layout matches the native RECT, so GetWindowRect and GetClientRect fill it by
    ''' reference; the client rectangle's left and top are always 0, so only its sizes matter.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure RECTEX
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As RECTEX) As Boolean
    End Function
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function GetClientRect(ByVal hWnd As IntPtr, ByRef lpRect As RECTEX) As Boolean
    End Function

    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean
    End Function
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function
    Private Const ENUM_CURRENT_SETTINGS As Integer = -1
    Private Const ENUM_REGISTRY_SETTINGS As Integer = -2
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function GetWindowTextLength(ByVal hWnd As IntPtr) As Integer
    End Function

    Private Const DISPLAY_DEVICE_ATTACHED_TO_DESKTOP As Integer = 1
    Private Const MONITOR_DEFAULTTONEAREST As Integer = 2

    ''' <summary>
    ''' Strings are marshalled as fixed-length inline character buffers, so the managed layout has
    ''' the same size as the native structure that cb must describe.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure DISPLAY_DEVICE
        Public cb As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public DeviceName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public DeviceString As String
        Public StateFlags As DisplayDeviceStateFlags
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public DeviceID As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public DeviceKey As String
    End Structure

    <Flags()>
    Private Enum DisplayDeviceStateFlags As Integer
        ''' <summary>The device is part of the desktop.</summary>
        AttachedToDesktop = &H1
        MultiDriver = &H2
        ''' <summary>The device is the primary display.</summary>
        PrimaryDevice = &H4
        ''' <summary>Represents a pseudo device used to mirror application drawing for remoting or other purposes.</summary>
        MirroringDriver = &H8
        ''' <summary>The device is VGA compatible.</summary>
        VGACompatible = &H10
        ''' <summary>The device is removable; it cannot be the primary display.</summary>
        Removable = &H20
        ''' <summary>The device has more display modes than its output devices support.</summary>
        ModesPruned = &H8000000
        Remote = &H4000000
        Disconnect = &H2000000
    End Enum

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function
    Private Const SWP_NOSIZE As Integer = 1
    <DllImport("user32.dll")>
    Private Shared Function IsWindowVisible(ByVal hWnd As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll")>
    Private Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    End Function
    <DllImport("user32.dll")>
    Public Shared Function GetForegroundWindow() As IntPtr
    End Function
    Private Const SWP_NOZORDER As Integer = 4
    Private Const SW_RESTORE As Integer = 9
    Private Const SW_MAXIMIZE As Integer = 3

    Private Delegate Function MonitorEnumProc(ByVal hMonitor As IntPtr, ByVal hdcMonitor As IntPtr, ByVal lprcMonitor As IntPtr, ByVal dwData As IntPtr) As Boolean
    Public Class NativeMethods

        <DllImport("user32.dll")>
        Public Shared Function GetForegroundWindow() As IntPtr
        End Function

        <DllImport("user32.dll")>
        Public Shared Function MonitorFromWindow(ByVal hwnd As IntPtr, ByVal dwFlags As Integer) As IntPtr
        End Function

        <DllImport("user32.dll", CharSet:=CharSet.Auto)>
        Public Shared Function GetMonitorInfo(ByVal hMonitor As IntPtr, ByRef lpmi As MONITORINFOEX) As Boolean
        End Function

        Public Const MONITOR_DEFAULTTONEAREST As Integer = 2
    End Class

    ''' <summary>
    ''' CharSet.Auto keeps szDevice's character width consistent with the GetMonitorInfo variant
    ''' that the import also resolves with Auto; callers must set cbSize before the call.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure MONITORINFOEX
        Public cbSize As Integer
        Public rcMonitor As RECT
        Public rcWork As RECT
        Public dwFlags As Integer

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
        Public szDevice As String
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    ''' <summary>
    ''' Plain holder that GetConnectedMonitors fills from full screen bounds, not the working area.
    ''' </summary>
    Public Class MonitorInfo
        Public Property MonitorBounds As System.Drawing.Rectangle
        Public Property MonitorWidth As Integer
        Public Property MonitorHeight As Integer
    End Class

    <DllImport("user32.dll")>
    Private Shared Function MonitorFromWindow(ByVal hWnd As IntPtr, ByVal dwFlags As Integer) As IntPtr
    End Function
    Const GWL_STYLE = -16
    Const WS_VISIBLE = &H10000000
    Public Const GWL_EXSTYLE As Integer = -20
    Public Const WS_EX_TOOLWINDOW As Integer = &H80
    Public Const WS_EX_APPWINDOW As Integer = &H40000
    ''' <summary>
    ''' Handle of the target window, written by TryFindActiveWindow or TryFindWindow and read by the
    ''' positioning code; it stays IntPtr.Zero if nothing was found.
    ''' </summary>
    Public myhWnd As IntPtr
    Public WIN_CHECK As Boolean
    Public INPUT_ARGS As Object
    ''' <summary>
    ''' Set by any failing step; the Initialized handler checks it to skip positioning and sound.
    ''' </summary>
    Public ERROR_STATE As Boolean
    Public ERROR_LOG As String
    ''' <summary>
    ''' Number of search passes TryFindWindow makes; 0 and 1 both give a single pass because the
    ''' check runs after the decrement.
    ''' </summary>
    Public REPEAT_COUNT As Integer
    Public PLAY_AUDIO As String
    ''' <summary>
    ''' When nonzero, a matching window's outer area in pixels must exceed this value, so smaller
    ''' windows with the same title are passed over.
    ''' </summary>
    Public SPLASH_SCREEN_MPIXEL As Integer

    ''' <summary>
    ''' Argument 0 is the executable path. Argument 1 is the title pattern or %ACTIVEWINDOW%, 2 the
    ''' monitor (0 means the window's own), and 3 to 7 left, top, width and height percentages plus
    ''' expand pixels. Arguments 8 to 10 are optional: repeat count, "true" for sound, area
    ''' threshold. Missing required ones throw and end in the Input Error message.
    ''' </summary>
    Private Sub MainWindow_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        Try
            ERROR_STATE = False
            ' Kept minimized so the host window stays out of sight during a normal run; ERROR_CASE
            ' resizes it only when an error is shown.
            Me.WindowState = WindowState.Minimized
            INPUT_ARGS = Environment.GetCommandLineArgs()
            ' Collects the passed arguments comma-separated so the Input Error message shows
            ' exactly what was received.
            For n = 1 To UBound(INPUT_ARGS)
                ERROR_LOG = ERROR_LOG & INPUT_ARGS(n) & ","
            Next
            REPEAT_COUNT = 0
            PLAY_AUDIO = "false"
            SPLASH_SCREEN_MPIXEL = 0
            ' Optional values are converted late-bound; non-numeric text in 8 or 10 throws and
            ' lands in the Catch block.
            If CHECK_ARRAY(8) = True Then
                REPEAT_COUNT = INPUT_ARGS(8)
            End If
            If CHECK_ARRAY(9) = True Then
                PLAY_AUDIO = INPUT_ARGS(9)
            End If
            If CHECK_ARRAY(10) = True Then
                SPLASH_SCREEN_MPIXEL = INPUT_ARGS(10)
            End If

            ' InStr returns a position, and any nonzero value counts as True, so the token
            ' anywhere in argument 1 selects the foreground window.
            If InStr(INPUT_ARGS(1), "%ACTIVEWINDOW%") Then
                TryFindActiveWindow()
            Else
                TryFindWindow(INPUT_ARGS(1))
            End If

            If Not ERROR_STATE Then
                ' Late-bound comparison treats "0" numerically; the lookup can return -1, which
                ' SetWindowPosition then reports as an unreachable screen.
                If INPUT_ARGS(2) = 0 Then
                    INPUT_ARGS(2) = GetScreenIdFromWindow()
                End If
                SetWindowPosition(INPUT_ARGS(2), INPUT_ARGS(3), INPUT_ARGS(4), INPUT_ARGS(5), INPUT_ARGS(6), INPUT_ARGS(7))
                If PLAY_AUDIO = "true" Then CONFIRM_SOUND()
            End If
            ' Shutdown follows whether or not positioning succeeded, so each launch performs one
            ' placement.
            Application.Current.Shutdown()
        Catch ex As Exception
            ERROR_CASE("Input Error!" & vbCrLf & ex.Message & vbCrLf & ERROR_LOG)
            Application.Current.Shutdown()
        End Try
    End Sub

    ''' <summary>
    ''' Maps myhWnd to the nearest monitor, takes that monitor's device name and turns it into the
    ''' 1-based index that SetWindowPosition expects.
    ''' </summary>
    Public Function GetScreenIdFromWindow() As Integer
        Dim hMonitor As IntPtr = NativeMethods.MonitorFromWindow(myhWnd, NativeMethods.MONITOR_DEFAULTTONEAREST)
        Dim info As New MONITORINFOEX()
        ' GetMonitorInfo uses cbSize to identify the structure; without it the call fails,
        ' szDevice stays unset and the lookup yields -1.
        info.cbSize = Marshal.SizeOf(GetType(MONITORINFOEX))
        NativeMethods.GetMonitorInfo(hMonitor, info)
        Return GetMonitorIndexFromName(info.szDevice)
    End Function

    ''' <summary>
    ''' Returns the 1-based position in Screen.AllScreens, so a name matching the second screen
    ''' gives 2; -1 when no device name is equal.
    ''' </summary>
    Private Function GetMonitorIndexFromName(monitorName As String) As Integer
        For i As Integer = 0 To System.Windows.Forms.Screen.AllScreens.Length - 1
            If System.Windows.Forms.Screen.AllScreens(i).DeviceName = monitorName Then
                Return i + 1
            End If
        Next

        Return -1
    End Function
    ''' <summary>
    ''' Probes an argument index by reading it: an out-of-range index throws and gives False, so
    ''' True means more than POS arguments follow the executable. The value is also echoed to the
    ''' console.
    ''' </summary>
    Public Function CHECK_ARRAY(POS As Integer) As Boolean
        Try
            Console.WriteLine(INPUT_ARGS(POS))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes whichever window has focus at start-up, which depends on what was active when the
    ''' program was launched.
    ''' </summary>
    Private Sub TryFindActiveWindow()
        Try
            myhWnd = GetForegroundWindow()
        Catch ex As Exception
            ERROR_STATE = True
            ERROR_CASE(ex.Message)
            Application.Current.Shutdown()
        End Try
    End Sub

    ''' <summary>
    ''' Each pass re-enumerates, so windows that appear after launch can still be found. With
    ''' REPEAT_COUNT 3, failed passes run at counts 3, 2 and 1 with two one-second waits; the third
    ''' decrement reaches 0 and reports the error.
    ''' </summary>
    Private Sub TryFindWindow(WINDOW_TITLE As String)
        Try
            While True
                Dim processWindows As List(Of Tuple(Of String, String, Integer, Integer, Integer)) = GetAllProcessWindows()
                If processWindows.Count = 0 Then
                    ERROR_CASE("There are no Active Windows!")
                    Application.Current.Shutdown()
                End If
                For Each t As Tuple(Of String, String, Integer, Integer, Integer) In processWindows
                    ' Matching text is "processname | title", so a pattern can target either part,
                    ' for example "notepad | *" for any window of that process.
                    Dim DATA_LINE As String = t.Item1 & " | " & t.Item2
                    Console.WriteLine(DATA_LINE)
                    ' Like supports * ? # and [] wildcards; lowercasing both sides makes the test
                    ' case-insensitive, and the first match in enumeration order wins.
                    If LCase(DATA_LINE) Like LCase(WINDOW_TITLE) Then
                        If SPLASH_SCREEN_MPIXEL = 0 Then
                            myhWnd = t.Item4 : Exit Sub
                        Else
                            ' Strictly greater, so a window whose area equals the threshold is
                            ' rejected.
                            If t.Item5 > SPLASH_SCREEN_MPIXEL Then
                                myhWnd = t.Item4 : Exit Sub
                            End If
                        End If
                    End If
                Next t

                REPEAT_COUNT -= 1
                If REPEAT_COUNT <= 0 Then
                    ERROR_STATE = True
                    ERROR_CASE("Window-Title [" & WINDOW_TITLE & "] was not found!")
                    Application.Current.Shutdown()
                    Exit While
                End If
                System.Threading.Thread.Sleep(1000)
            End While


        Catch ex As Exception
            ERROR_STATE = True
            ERROR_CASE(ex.Message)
            Application.Current.Shutdown()
        End Try

    End Sub

    ''' <summary>
    ''' Percentages apply to the working area, which excludes the taskbar. ExpandPX grows the
    ''' rectangle on every side. Half the outer-versus-client size difference is added back so the
    ''' client area lands on the computed rectangle. Example: area 1920x1040 at 0,0 with left 50,
    ''' width 50, expand 0 and window 1936 wide over client 1920. That gives border 8, X 960-8=952
    ''' and width 960+16=976.
    ''' </summary>
    Private Sub SetWindowPosition(monitorNumber As Integer, posLeft As Integer, posTop As Integer, posWidth As Integer, posHeight As Integer, ExpandPX As Integer)
        Try
            Dim numScreens As Integer = System.Windows.Forms.Screen.AllScreens.Length
            If monitorNumber >= 1 AndAlso monitorNumber <= numScreens Then
                Dim screen As System.Windows.Forms.Screen = System.Windows.Forms.Screen.AllScreens(monitorNumber - 1)
                Dim windowRect As RECTEX, clientRect As RECTEX, bord_Window_X As Integer, bord_Window_Y As Integer
                GetWindowRect(myhWnd, windowRect) : GetClientRect(myhWnd, clientRect)
                ' The Double result of / is rounded when stored in an Integer, so an odd
                ' difference such as 15 becomes 8.
                bord_Window_X = (windowRect.Right - windowRect.Left - (clientRect.Right - clientRect.Left)) / 2
                bord_Window_Y = (windowRect.Bottom - windowRect.Top - (clientRect.Bottom - clientRect.Top)) / 2

                Dim posXS As Integer = ((screen.WorkingArea.Width * posLeft) / 100) + screen.WorkingArea.Left - ExpandPX - bord_Window_X
                Dim posYS As Integer = ((screen.WorkingArea.Height * posTop) / 100) + screen.WorkingArea.Top - ExpandPX - bord_Window_Y

                Dim posWidthS As Integer = (screen.WorkingArea.Width * posWidth / 100) + ExpandPX * 2 + bord_Window_X * 2
                Dim posHeightS As Integer = (screen.WorkingArea.Height * posHeight / 100) + ExpandPX * 2 + bord_Window_Y * 2

                ' Restoring first brings a minimized or maximized window back to its normal state
                ' before it receives the new rectangle.
                ShowWindow(myhWnd, SW_RESTORE)
                ' SWP_NOZORDER keeps the stacking order, so the IntPtr.Zero insert-after argument
                ' is ignored.
                SetWindowPos(myhWnd, IntPtr.Zero, posXS, posYS, posWidthS, posHeightS, SWP_NOZORDER)

                ' A 100 by 100 request ends maximized on that monitor, with the computed rectangle
                ' kept as its restored size.
                If posWidth = 100 And posHeight = 100 Then ShowWindow(myhWnd, SW_MAXIMIZE)
            Else
                ERROR_STATE = True
                ERROR_CASE("Screen [" & monitorNumber & "] not reachable! Try another one.")
            End If
        Catch ex As Exception
            ERROR_STATE = True
            ERROR_CASE("Set Window Position Error Monitor or Window not reachable!" & vbCrLf & ex.Message)
            Application.Current.Shutdown()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the list in Screen.AllScreens order using full bounds, taskbar area included.
    ''' </summary>
    Public Function GetConnectedMonitors() As List(Of MonitorInfo)
        Dim connectedMonitors As New List(Of MonitorInfo)

        ' Get all the connected monitors
        Dim allScreens As System.Windows.Forms.Screen() = System.Windows.Forms.Screen.AllScreens
        For Each screen As System.Windows.Forms.Screen In allScreens
            ' Create a new MonitorInfo object and set its bounds
            Dim info As New MonitorInfo()
            info.MonitorBounds = screen.Bounds
            info.MonitorWidth = screen.Bounds.Width
            info.MonitorHeight = screen.Bounds.Height

            ' Add the MonitorInfo object to the list
            connectedMonitors.Add(info)
        Next

        Return connectedMonitors
    End Function
    ''' <summary>
    ''' Centres the host window at 600x400 on the primary screen, then shows a modal critical
    ''' message box that blocks until dismissed, and shuts down afterwards.
    ''' </summary>
    Public Sub ERROR_CASE(ERR_MSG As String)
        Dim screenWidth As Double = SystemParameters.PrimaryScreenWidth
        Dim screenHeight As Double = SystemParameters.PrimaryScreenHeight
        Me.Width = 600
        Me.Height = 400
        Me.Left = (screenWidth / 2) - 300
        Me.Top = (screenHeight / 2) - 200
        MsgBox(ERR_MSG, MsgBoxStyle.Critical, "Matrix Display - GARTEVO")
        Application.Current.Shutdown()
    End Sub
    ''' <summary>
    ''' EnumWindows runs the callback synchronously for every window before returning, so the list
    ''' is complete and the handle can be freed right after.
    ''' </summary>
    Public Function GetAllProcessWindows() As List(Of Tuple(Of String, String, Integer, Integer, Integer))
        Dim processWindows As New List(Of Tuple(Of String, String, Integer, Integer, Integer))
        ' The list travels to the callback through lParam as a GCHandle, since EnumWindows only
        ' passes a pointer; the handle is freed once the enumeration is done.
        Dim handle As GCHandle = GCHandle.Alloc(processWindows)
        EnumWindows(AddressOf EnumWindowsCallback, GCHandle.ToIntPtr(handle))
        handle.Free()
        Return processWindows
    End Function

    ''' <summary>
    ''' Filters each enumerated window and appends a (process name, title, process id, handle, area)
    ''' tuple; it always returns True so enumeration continues.
    ''' </summary>
    Public Function EnumWindowsCallback(ByVal hwnd As IntPtr, ByVal lParam As IntPtr) As Boolean
        Dim processWindows As List(Of Tuple(Of String, String, Integer, Integer, Integer)) = DirectCast(GCHandle.FromIntPtr(lParam).Target, List(Of Tuple(Of String, String, Integer, Integer, Integer)))
        Dim processId As Integer
        GetWindowThreadProcessId(hwnd, processId)
        Dim currentProcessId As Integer = System.Diagnostics.Process.GetCurrentProcess().Id
        ' Skips a process id of 0 and the host's own process, so this program never matches its
        ' own window.
        If processId <> 0 AndAlso processId <> currentProcessId Then
            Dim windowTitle As String = GetWindowTitle(hwnd)
            If Not String.IsNullOrEmpty(windowTitle) AndAlso IsDesktopWindowVisible(hwnd) Then
                Dim process As System.Diagnostics.Process = Nothing
                ' GetProcessById throws ArgumentException when the process has exited since the
                ' window was seen; that window is simply left out.
                Try
                    ' The handle is narrowed to Integer for the tuple; TryFindWindow converts
                    ' Item4 back into myhWnd.
                    Dim windowHandle As Integer = hwnd
                    Dim windowArea As Integer = GET_WINDOW_SIZE(hwnd)
                    process = System.Diagnostics.Process.GetProcessById(processId)
                    Console.WriteLine(process.ProcessName, windowArea)
                    Dim processWindow As Tuple(Of String, String, Integer, Integer, Integer) = Tuple.Create(Of String, String, Integer, Integer, Integer)(process.ProcessName, windowTitle, process.Id, windowHandle, windowArea)
                    processWindows.Add(processWindow)
                Catch ex As ArgumentException
                End Try
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Area of the outer rectangle including borders, for example 1280x720 gives 921600; a failed
    ''' call leaves a zero rectangle and yields 0.
    ''' </summary>
    Public Function GET_WINDOW_SIZE(hwnd As IntPtr) As Integer
        Dim windowRect As RECTEX
        GetWindowRect(hwnd, windowRect)
        Dim width As Integer = windowRect.Right - windowRect.Left
        Dim height As Integer = windowRect.Bottom - windowRect.Top
        GET_WINDOW_SIZE = width * height
    End Function

    ''' <summary>
    ''' The buffer gets one extra slot for the terminating null; zero-length titles return empty,
    ''' and the callback skips such windows.
    ''' </summary>
    Public Function GetWindowTitle(hwnd As IntPtr) As String
        Dim length As Integer = GetWindowTextLength(hwnd)
        If length > 0 Then
            Dim sb As New System.Text.StringBuilder(length + 1)
            GetWindowText(hwnd, sb, sb.Capacity)
            Return sb.ToString()
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' IsWindow is checked first, and AndAlso short-circuits, so the style is only read for a
    ''' handle that still exists.
    ''' </summary>
    Public Function IsDesktopWindowVisible(hwnd As IntPtr) As Boolean
        Return IsWindow(hwnd) AndAlso IsWindowVisibleInternal(hwnd)
    End Function

    ''' <summary>
    ''' Tests only the WS_VISIBLE style bit, so minimized or fully covered windows still count as
    ''' visible.
    ''' </summary>
    Public Function IsWindowVisibleInternal(hwnd As IntPtr) As Boolean
        Return (GetWindowLong(hwnd, GWL_STYLE) And WS_VISIBLE) <> 0
    End Function
    ''' <summary>
    ''' SoundPlayer.Play returns immediately, and the half-second sleep gives the sound time before
    ''' the caller's Shutdown ends the process.
    ''' </summary>
    Public Sub CONFIRM_SOUND()
        Dim soundStream As System.IO.UnmanagedMemoryStream = My.Resources.interface_confirm
        Dim soundPlayer As New System.Media.SoundPlayer(soundStream)
        soundPlayer.Play()
        System.Threading.Thread.Sleep(500)
    End Sub
End Class
