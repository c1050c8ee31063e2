Imports System.IO
Imports System.Reflection

''' <summary>
''' Helpers for driving the program's windows from a test: a fresh main window, its private fields,
''' and answers to the modal dialogs that its handlers open.
''' </summary>
Module TestHelpers

    ''' <summary>Writes TELROMEX.cfg, then opens a main window on a cleared case, as the program starts.</summary>
    Function StartMainForm(Optional ByVal gettingStarted As Boolean = False, Optional ByVal hlStep As Integer = 5) As MainForm
        DisposeOpenForms()
        File.WriteAllText("TELROMEX.cfg", "GettingStarted=" & gettingStarted & vbCrLf & "HLStep=" & hlStep & vbCrLf)
        MainForm.Comments = Nothing
        MainForm.CaseLocation = Nothing
        Dim Main As New MainForm()
        Main.Show()
        If Not gettingStarted Then Main.Menu_Edit_ClearAll.PerformClick()
        Application.DoEvents()
        Return Main
    End Function

    ''' <summary>Disposes the windows earlier tests left open (Dispose, unlike Close, does not raise Closing).</summary>
    Sub DisposeOpenForms()
        If Answerer IsNot Nothing Then Answerer.Stop()
        For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Open.Dispose()
        Next
    End Sub

    Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).GetValue(target)
    End Function

    Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Function CurrentCell(ByVal main As MainForm, ByVal index As Integer) As Label
        Return CType(GetField(main, "CurrentLabel"), Label())(index)
    End Function

    ''' <summary>Clicks a current cell with the left mouse button, as Current_MouseClick sees it.</summary>
    Sub ClickCell(ByVal main As MainForm, ByVal index As Integer)
        CallPrivate(main, "Current_MouseClick", CurrentCell(main, index), New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>Clicks a control that has no PerformClick (a label), raising its Click event.</summary>
    Sub RaiseClick(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>Right-clicks a control that carries a context menu: the menu's source becomes the control and its Popup runs.</summary>
    Sub OpenMenuOn(ByVal menu As ContextMenu, ByVal target As Control)
        GetType(ContextMenu).GetField("src_control", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(menu, target)
        GetType(ContextMenu).GetMethod("OnPopup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(menu, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs act on the next modal window once it shows.</summary>
    Sub WhenShown(ByVal act As Action(Of Form))
        Dim Poll As New Timer With {.Interval = 100}
        AddHandler Poll.Tick, Sub()
                                  Dim Modal As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                  If Modal Is Nothing Then Exit Sub
                                  Poll.Stop()
                                  act(Modal)
                              End Sub
        Poll.Start()
    End Sub

    ''' <summary>The one timer that answers message boxes; a new answer replaces the last.</summary>
    Private Answerer As Timer

    ''' <summary>Answers every message box that opens with the button named; returns the messages shown.</summary>
    Function AnswerMessages(ByVal button As String) As List(Of String)
        Dim Seen As New List(Of String)
        If Answerer IsNot Nothing Then Answerer.Stop()
        Dim Poll As New Timer With {.Interval = 100}
        Answerer = Poll
        AddHandler Poll.Tick, Sub()
                                  Dim Box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso f.GetType().Name = "MessageBoxForm")
                                  If Box Is Nothing Then Exit Sub
                                  Seen.Add(DialogText(Box))
                                  Press(Box, button)
                              End Sub
        Poll.Start()
        Return Seen
    End Function

    ''' <summary>The message of a message box, or the title of any other window.</summary>
    Function DialogText(ByVal window As Form) As String
        Dim Message As FieldInfo = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If Message Is Nothing Then Return window.Text
        Return CStr(Message.GetValue(window))
    End Function

    ''' <summary>Clicks the button whose text (without its access key) is the one given, anywhere in the window.</summary>
    Sub Press(ByVal window As Control, ByVal text As String)
        For Each Child As Control In window.Controls
            If TypeOf Child Is Button AndAlso Child.Text.Replace("&", "") = text Then
                CType(Child, Button).PerformClick()
                Exit Sub
            End If
            Press(Child, text)
        Next
    End Sub

    ''' <summary>Types a path into an open or save file dialog, picks its type (1-based) and presses its button.</summary>
    Sub ChooseFile(ByVal dialog As Form, ByVal path As String, Optional ByVal fileType As Integer = 1)
        Dim Boxes As List(Of ComboBox) = FindAll(dialog).Where(Function(c) c.GetType() Is GetType(ComboBox)).Cast(Of ComboBox)().ToList()
        Boxes.First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = fileType - 1
        Boxes.First(Function(b) b.DropDownStyle <> ComboBoxStyle.DropDownList).Text = path
        Dim Accept As Button = FindAll(dialog).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save")
        Accept.PerformClick()
    End Sub

    Function FindAll(ByVal parent As Control) As IEnumerable(Of Control)
        Dim All As New List(Of Control)
        For Each Child As Control In parent.Controls
            All.Add(Child)
            All.AddRange(FindAll(Child))
        Next
        Return All
    End Function

End Module
