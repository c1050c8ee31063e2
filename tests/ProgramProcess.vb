Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Runs WellaRen.exe as its own process in a folder of its own (File > Exit and closing the window
''' end the process) and talks to its main window through Xlib, as a window manager would.
''' </summary>
Module ProgramProcess

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByRef name As IntPtr) As Integer
    Private Declare Function XFree Lib "libX11.so.6" (ByVal data As IntPtr) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Integer) As IntPtr
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Integer, ByVal mask As IntPtr, <MarshalAs(UnmanagedType.LPArray)> ByVal xevent As Long()) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Private Declare Function XTranslateCoordinates Lib "libX11.so.6" (ByVal display As IntPtr, ByVal source As IntPtr, ByVal target As IntPtr, ByVal x As Integer, ByVal y As Integer, ByRef targetX As Integer, ByRef targetY As Integer, ByRef child As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal screen As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delay As IntPtr) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal button As Integer, ByVal press As Integer, ByVal delay As IntPtr) As Integer

    ''' <summary>The test host's own windows, there before the program starts.</summary>
    Private Earlier As New List(Of IntPtr)

    ''' <summary>Starts the program in a new folder holding its files and the given TELROMEX.cfg text.</summary>
    Function StartProgram(ByVal config As String, ByRef folder As String) As Process
        Dim Source As String = Path.GetDirectoryName(GetType(MainForm).Assembly.Location) & Path.DirectorySeparatorChar
        folder = Path.Combine(Path.GetTempPath(), "wellaren-" & Guid.NewGuid().ToString("N"))
        For Each Item As String In Directory.GetFiles(Source, "*", SearchOption.AllDirectories)
            Dim Name As String = Item.Substring(Source.Length)
            If Name.StartsWith("System" & Path.DirectorySeparatorChar) OrElse Name = "WellaRen.exe" OrElse Name.EndsWith(".so") Then
                Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(folder, Name)))
                File.Copy(Item, Path.Combine(folder, Name))
            End If
        Next
        File.WriteAllText(Path.Combine(folder, "TELROMEX.cfg"), config)
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Earlier = TopWindows(Display)
        XCloseDisplay(Display)
        Dim Start As New ProcessStartInfo("mono", "WellaRen.exe") With {.WorkingDirectory = folder, .UseShellExecute = False}
        Return Process.Start(Start)
    End Function

    ''' <summary>Waits for a new top-level window with this title (the program's, not one seen before).</summary>
    Function WaitForWindow(ByVal title As String) As IntPtr
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Try
            For Wait As Integer = 1 To 100
                Dim Window As IntPtr = TopWindows(Display, title).Except(Earlier).FirstOrDefault()
                If Window <> IntPtr.Zero Then
                    Earlier.Add(Window)
                    Threading.Thread.Sleep(3000)
                    Return Window
                End If
                Threading.Thread.Sleep(200)
            Next
        Finally
            XCloseDisplay(Display)
        End Try
        Throw New TimeoutException("No window " & title)
    End Function

    ''' <summary>Sends WM_DELETE_WINDOW, as a window's close box does.</summary>
    Sub CloseWindow(ByVal window As IntPtr)
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' An XClientMessageEvent: type, serial, send_event, display, window, message_type, format, data.
        Dim Message(23) As Long
        Message(0) = 33
        Message(4) = window.ToInt64()
        Message(5) = XInternAtom(Display, "WM_PROTOCOLS", 0).ToInt64()
        Message(6) = 32
        Message(7) = XInternAtom(Display, "WM_DELETE_WINDOW", 0).ToInt64()
        XSendEvent(Display, window, 0, IntPtr.Zero, Message)
        XCloseDisplay(Display)
    End Sub

    ''' <summary>Moves the pointer to a point of the window and clicks the left button there, as the X server's own input.</summary>
    Sub ClickAt(ByVal window As IntPtr, ByVal x As Integer, ByVal y As Integer)
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim RootX, RootY As Integer
        XTranslateCoordinates(Display, window, XDefaultRootWindow(Display), x, y, RootX, RootY, IntPtr.Zero)
        XTestFakeMotionEvent(Display, -1, RootX, RootY, IntPtr.Zero)
        XTestFakeButtonEvent(Display, 1, 1, IntPtr.Zero)
        XTestFakeButtonEvent(Display, 1, 0, New IntPtr(100))
        XCloseDisplay(Display)
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>The top-level windows, or those with the given title.</summary>
    Private Function TopWindows(ByVal display As IntPtr, Optional ByVal title As String = Nothing) As List(Of IntPtr)
        Dim Root, Parent, Children As IntPtr
        Dim Count As Integer
        Dim Found As New List(Of IntPtr)
        XQueryTree(display, XDefaultRootWindow(display), Root, Parent, Children, Count)
        For i As Integer = 0 To Count - 1
            Dim Window As IntPtr = Marshal.ReadIntPtr(Children, i * IntPtr.Size)
            Dim Name As IntPtr
            If title Is Nothing Then
                Found.Add(Window)
            ElseIf XFetchName(display, Window, Name) <> 0 Then
                If Marshal.PtrToStringAnsi(Name) = title Then Found.Add(Window)
                XFree(Name)
            End If
        Next
        If Children <> IntPtr.Zero Then XFree(Children)
        Return Found
    End Function

End Module
