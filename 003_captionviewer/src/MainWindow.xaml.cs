/*
 * Lists the top-level windows of other processes that have a title and the visible style bit,
 * showing process name and title sorted by process name. RefreshList runs when the window
 * initializes and on each refresh click. It calls GetAllProcessWindows, which passes a pinned list
 * through EnumWindows to EnumWindowsCallback, which filters each handle and appends a (process
 * name, title, process id) tuple. Selecting an entry copies its text to the clipboard, and an
 * empty result or any exception during refresh shows a critical message box and shuts the
 * application down.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows;
using Microsoft.VisualBasic;

namespace caption_viewer;

/// <summary>
/// Interaction logic for MainWindow.xaml
/// </summary>
public partial class MainWindow
{
    public MainWindow()
    {
        // The handler is attached before InitializeComponent loads the markup, so it is in place
        // when Initialized is raised and the list fills on startup.
        Initialized += MainWindow_Initialized;
        InitializeComponent();
    }

    private void MainWindow_Initialized(object sender, EventArgs e)
    {
        RefreshList();
    }

    private void RefreshList()
    {
        try
        {
            List<Tuple<string, string, int>> allWindows = GetAllProcessWindows();

            if (allWindows.Count == 0)
            {
                ERROR_CASE("There are no Active Windows!");
                Application.Current.Shutdown();
            }

            COUNTER_LBL.Content = allWindows.Count;
            myList.Items.Clear();

            // Sorts by process name only, with culture-sensitive comparison; windows of the same
            // process may appear in any relative order.
            allWindows.Sort((x, y) => x.Item1.CompareTo(y.Item1));

            foreach (var window in allWindows)
            {
                // For process "notepad" with title "Untitled - Notepad" this gives "⎚ notepad |
                // Untitled - Notepad"; the process id is not shown.
                string str = "⎚ " + window.Item1 + " | " + window.Item2;
                myList.Items.Add(str);
            }
        }
        catch (Exception err)
        {
            ERROR_CASE(err.Message);
            Application.Current.Shutdown();
        }
    }

    public void ERROR_CASE(string ERR_MSG)
    {
        Interaction.MsgBox(ERR_MSG, MsgBoxStyle.Critical, "Matrix Display - GARTEVO");
        Application.Current.Shutdown();
    }

    private void CMD_REFRESH_Click(object sender, RoutedEventArgs e)
    {
        RefreshList();
    }

    private void myList_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
    {
        if (myList.SelectedItem == null)
        {
            return;
        }
        // Removes every marker occurrence, so the example entry is copied as "notepad | Untitled -
        // Notepad".
        Clipboard.SetText(Strings.Replace(myList.SelectedItem.ToString(), "⎚ ", ""));
    }

    #region Windows Subroutines

    [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern bool EnumWindows(EnumWindowsCallback lpEnumFunc, IntPtr lParam);

    [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern int GetWindowThreadProcessId(IntPtr hwnd, ref int processId);

    [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern int GetWindowText(IntPtr hwnd, StringBuilder lpString, int nMaxCount);

    [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern int GetWindowTextLength(IntPtr hwnd);

    [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern bool IsWindow(IntPtr hwnd);

    [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern int GetWindowLong(IntPtr hwnd, int nIndex);

    private const int GWL_STYLE = -16;
    private const int WS_VISIBLE = 0x10000000;

    public List<Tuple<string, string, int>> GetAllProcessWindows()
    {
        List<Tuple<string, string, int>> allWindows = new();
        // The handle lets the managed list travel through the native lParam as an IntPtr; freeing
        // it in finally releases it even if enumeration throws.
        GCHandle handle = GCHandle.Alloc(allWindows);
        try
        {
            EnumWindows(EnumWindowsCallback, GCHandle.ToIntPtr(handle));
        }
        finally
        {
            handle.Free();
        }
        return allWindows;
    }

    public bool EnumWindowsCallback(IntPtr hwnd, IntPtr lParam)
    {
        List<Tuple<string, string, int>> allWindows =
            (List<Tuple<string, string, int>>)GCHandle.FromIntPtr(lParam).Target;

        int processId = 0;
        // If the call fails, processId stays 0 and the window is skipped by the check below.
        GetWindowThreadProcessId(hwnd, ref processId);
        int currentProcessId = Process.GetCurrentProcess().Id;

        // Excluding the current process keeps this viewer's own window out of the list.
        if (processId != 0 && processId != currentProcessId)
        {
            string windowTitle = GetWindowTitle(hwnd);
            if (!string.IsNullOrEmpty(windowTitle))
            {
                if (IsDesktopWindowVisible(hwnd))
                {
                    Process process = null;
                    try
                    {
                        // GetProcessById throws ArgumentException when the process has exited
                        // since its id was read; the catch just skips that window.
                        process = Process.GetProcessById(processId);
                        Tuple<string, string, int> windowTuple = Tuple.Create(process.ProcessName, windowTitle, process.Id);
                        allWindows.Add(windowTuple);
                    }
                    catch (ArgumentException)
                    {
                    }
                }
            }
        }

        // Returning true tells EnumWindows to keep enumerating.
        return true;
    }

    public string GetWindowTitle(IntPtr hwnd)
    {
        int length = GetWindowTextLength(hwnd);
        if (length > 0)
        {
            // One extra slot holds the terminating null, e.g. length 5 gives capacity 6; checked
            // raises OverflowException instead of wrapping.
            StringBuilder stringBuilder = new(checked(length + 1));
            GetWindowText(hwnd, stringBuilder, stringBuilder.Capacity);
            return stringBuilder.ToString();
        }
        else
        {
            return string.Empty;
        }
    }

    public bool IsDesktopWindowVisible(IntPtr hwnd)
    {
        return IsWindow(hwnd) && IsWindowVisibleInternal(hwnd);
    }

    public bool IsWindowVisibleInternal(IntPtr hwnd)
    {
        int style = GetWindowLong(hwnd, GWL_STYLE);
        // Tests only the visible style bit of this window, not whether it is covered or off
        // screen.
        return (style & WS_VISIBLE) != 0;
    }

    #endregion

    private void CMD_REFRESH_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
    {
        // Dims the button slightly while the pointer is over it; MouseLeave restores full opacity.
        CMD_REFRESH.Opacity = 0.9;
    }

    private void CMD_REFRESH_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
    {
        CMD_REFRESH.Opacity = 1;
    }
}

/// <summary>
/// Matches the native enumeration callback signature so the runtime can marshal it as a function
/// pointer.
/// </summary>
public delegate bool EnumWindowsCallback(IntPtr hwnd, IntPtr lParam);
