Imports System.Windows.Forms.Application
Imports System.ComponentModel

''' <summary>
''' frmWindowSettings
''' Base form with hooks to load and save window settings
''' </summary>

Public Class frmWindowSettings
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.

        InitializeComponent()

    End Sub

#Region " Load/Save Form Settings "

    Private m_SaveSettings As Boolean = True

    ' Implement OnLoadSettings() to load control settings.

    Protected Overridable Sub OnLoadSettings()

    End Sub

    ' Implement OnSaveSettings() to save control settings

    Protected Overridable Sub OnSaveSettings()

        If m_SaveSettings Then

        End If

    End Sub

#Region " Control Creation "

    ' If OnCreateControl is overridden, call base class implementation. Otherwise, Form does not get Activated and Closing events

    Private m_Loaded As Boolean = False

    Protected Overrides Sub OnCreateControl()

        MyBase.OnCreateControl()

        ' Clearing the flag here means the next Activated event runs the Activator body once.
        m_Loaded = False

        ' The designer also creates the control, so settings are loaded only at run time.
        If Not DesignMode Then
            OnLoadSettings()
        End If

    End Sub

#End Region

#Region " Activation and Closing "

    ' Check reference to ensure activated only once

    Protected Sub Activator()

        If Not m_Loaded Then
            ' The flag is set before DoEvents, so an activation raised while messages are
            ' pumped skips this block.
            m_Loaded = True

            Cursor = Cursors.WaitCursor
            ' Pending messages, including paints, are handled first so the wait cursor shows
            ' before Refresh redraws.
            DoEvents()
            Refresh()

            Cursor = Cursors.Default

        End If

    End Sub

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)

        MyBase.OnActivated(e)

        ' Run Activator() - initialized boolean ensures that Activator() only runs once

        Activator()

    End Sub

    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)

        If Not DesignMode Then

            ' This runs before the base raises Closing, so settings are saved even if a
            ' Closing handler cancels.
            OnSaveSettings()

        End If

        MyBase.OnClosing(e)

    End Sub

#End Region

    ''' <summary>
    ''' False skips only the base save branch; overrides must check this themselves.
    ''' </summary>
    Public Property SaveSettings() As Boolean
        Get
            Return m_SaveSettings
        End Get
        Set(ByVal Value As Boolean)
            m_SaveSettings = Value
        End Set
    End Property

#End Region

    Private Sub frmWindowSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
