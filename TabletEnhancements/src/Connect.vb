' Adds a tablet task button to Outlook's explorer toolbar so one click opens a task form. Outlook
' calls OnConnection first, which keeps the application object that OnStartupComplete and the
' click handler later cast to Outlook.Application. OnStartupComplete reuses or creates the "TEO"
' command bar and its tagged task button. It keeps both in fields so the WithEvents wiring and the
' shutdown hide can reach them. OnBeginShutdown only hides the bar and deletes nothing.
Imports Extensibility
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

<GuidAttribute("2E00070E-4921-4577-B5A9-85D19946B7F6"), ProgIdAttribute("TabletEnhancements.Connect")> _
Public Class Connect : Implements Extensibility.IDTExtensibility2
	Private applicationObject As Object
	Private addInInstance As Object

    Private WithEvents _appointmentButton As CommandBarButton
    ''' <summary>
    ''' Held as a WithEvents field so the Handles clause on TaskButton_Click stays attached;
    ''' assigning a button here wires its Click event automatically.
    ''' </summary>
    Private WithEvents _taskButton As CommandBarButton
    Private WithEvents _contactButton As CommandBarButton
    Private _teoBar As CommandBar


#Region "Office Events"

    Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
        ' The bar is set only by OnStartupComplete, so a shutdown before startup finished finds
        ' Nothing here.
        If _teoBar IsNot Nothing Then
            _teoBar.Visible = False
        End If
    End Sub

    Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
    End Sub


    '=============================================================================
    '=============================================================================
    '=============================================================================
    Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete

        'Ensure that the event handler is hooked up

        Const TASK_IND As Integer = 1

        Dim Expl As Outlook.Explorer
        Dim App As Outlook.Application
        Dim bar As CommandBar = Nothing
        Dim cbar As CommandBar
        App = DirectCast(applicationObject, Outlook.Application)
        ' Needs an open explorer window, because the toolbar is built on that window's command
        ' bars.
        Expl = App.ActiveExplorer()

        ' Searching first reuses a bar kept from an earlier session instead of adding a second
        ' "TEO" bar; if several share the name, the last one wins.
        For Each cbar In Expl.CommandBars
            If cbar.Name = "TEO" Then
                bar = cbar
            End If
        Next

        If bar Is Nothing Then
            bar = Expl.CommandBars.Add("TEO")
        End If

        bar.Visible = True
        bar.Position = MsoBarPosition.msoBarTop
        _teoBar = bar
        ' get the task button if it already exists
        _taskButton = LocateButton(bar, "__TabletTask")

        If _taskButton Is Nothing Then
            ' add new button
            _taskButton = bar.Controls.Add(MsoControlType.msoControlButton, Type.Missing, Type.Missing, TASK_IND)
            _taskButton.Caption = "Task with Ink"
            ' LocateButton finds the button by this tag on the next startup, so the two strings
            ' must match.
            _taskButton.Tag = "__TabletTask"
            _taskButton.BuiltInFace = True
            _taskButton.FaceId = 31
            _taskButton.Style = MsoButtonStyle.msoButtonIconAndCaption
        End If

    End Sub

    Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
    End Sub

    Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        applicationObject = application
        addInInstance = addInInst
    End Sub

#End Region

    Private Sub TaskButton_Click(ByVal control As CommandBarButton, ByRef cancel As Boolean) Handles _taskButton.Click
        Dim t As New TaskForm
        t._Application = CType(applicationObject, Outlook.Application)
        t.Show()
    End Sub

    ''' <summary>
    ''' FindControl searches by tag, recursively because the last argument is True. A non-button
    ''' result or Nothing becomes Nothing, so the caller adds a fresh button.
    ''' </summary>
    Private Function LocateButton(ByVal bar As CommandBar, ByVal tag As String) As CommandBarButton
        Dim ctl As CommandBarControl

        ctl = bar.FindControl(MsoControlType.msoControlButton, , tag, True)

        If TypeOf ctl Is CommandBarButton Then
            Return ctl
        Else
            Return Nothing
        End If

    End Function

    Private Function FindButtonPosition(ByVal newButton As CommandBarPopup) As Integer
        Dim c As CommandBarControl
        Dim i As Integer
        Dim position As Integer = 1

        For Each c In newButton.Controls
            If c.BeginGroup AndAlso c.Visible Then
                i += 1
            End If
            If i > 2 Then Return position
        Next
        Return 0

    End Function


End Class
