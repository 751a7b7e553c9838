' Implements a pen-input form that turns handwritten or typed fields into a saved Outlook task.
' Toolbar clicks route to handlers that save, clear or recognize every ink input box, and saving
' goes through InternalSaveTask, which builds the TaskItem from the field texts. Two option
' checkmarks persist between sessions in a two-line isolated-storage file: they are loaded when
' the form loads and written on each save. The Outlook Application in _Application must be
' assigned before any save is attempted, and the ink boxes are disposed when the form closes.
Option Strict On
Option Explicit On

Imports Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.IO.IsolatedStorage

Public Class TaskForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Code based on Quatavel 1.6 Code "

#Region " InkControl Helpers "
    ''' <summary>
    ''' Collects the ink input boxes among the given controls, descending only into the pages of
    ''' TabControls; ink boxes nested in other containers such as panels are not found. The result
    ''' is never Nothing, so callers can loop over it directly.
    ''' </summary>
    Private Function GetInkControlsRecursive(ByVal collection As ICollection) As ArrayList
        Dim inkControls As New ArrayList
        For Each control As Control In collection
            If TypeOf control Is Quatavel.TabletControls.InkInputBox Then
                inkControls.Add(control)
            ElseIf TypeOf control Is TabControl Then
                For Each tabPage As TabPage In CType(control, TabControl).TabPages
                    ' Each tab page's ink boxes are gathered by a recursive call and appended to
                    ' this level's list in page order.
                    Dim tabControls As ArrayList = GetInkControlsRecursive(tabPage.Controls)
                    If Not tabControls Is Nothing Then
                        For Each childControl As Control In tabControls
                            inkControls.Add(childControl)
                        Next
                    End If
                Next
            End If
        Next
        Return inkControls
    End Function
#End Region

#Region " Preferences IO Helpers "
    ''' <summary>
    ''' Writes the two option states as "True"/"False" lines, in the fixed order that
    ''' LoadPreferences reads them back.
    ''' </summary>
    Private Sub SavePreferences()
        Dim storeFile As IsolatedStorageFile
        Dim prefsFile As IsolatedStorageFileStream
        Dim prefsWriter As StreamWriter
        Try
            storeFile = IsolatedStorageFile.GetUserStoreForAssembly
            ' The stream constructor fails if the folder is absent, so the folder is created
            ' first.
            If storeFile.GetDirectoryNames("tabletenh").Length = 0 Then storeFile.CreateDirectory("tabletenh")
            ' FileMode.Create truncates any earlier file, so only the two current lines remain.
            prefsFile = New IsolatedStorageFileStream("tabletenh\taskprefs.dat", FileMode.Create, storeFile)
            prefsWriter = New StreamWriter(prefsFile, System.Text.Encoding.ASCII)

            prefsWriter.WriteLine(_OptionsLeaveTaskOpenMenu.Checked.ToString)
            prefsWriter.WriteLine(_OptionsDefaultStartMenu.Checked.ToString)
        Catch ex As System.Exception
            MessageBox.Show("There was an error saving your preferences. This error may go away when the settings are saved again.", "Preferences Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
            ' Members still Nothing because the failure came before they were opened are skipped;
            ' the writer is closed before its stream so buffered lines are flushed.
            If Not prefsWriter Is Nothing Then prefsWriter.Close()
            If Not prefsFile Is Nothing Then prefsFile.Close()
            If Not storeFile Is Nothing Then storeFile.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Restores the option checkmarks from the file written by SavePreferences; a missing or short
    ''' file leaves the remaining checkmarks at their designer defaults.
    ''' </summary>
    Private Sub LoadPreferences()
        Dim storeFile As IsolatedStorageFile
        Dim prefsFile As IsolatedStorageFileStream
        Dim prefsReader As StreamReader
        Dim prefsLine As String

        Try
            storeFile = IsolatedStorageFile.GetUserStoreForAssembly
            If storeFile.GetDirectoryNames("tabletenh").Length = 0 Then storeFile.CreateDirectory("tabletenh")
            ' OpenOrCreate means a first run gets an empty file and the first ReadLine returns
            ' Nothing.
            prefsFile = New IsolatedStorageFileStream("tabletenh\taskprefs.dat", FileMode.OpenOrCreate, storeFile)
            prefsReader = New StreamReader(prefsFile, System.Text.Encoding.ASCII)

            prefsLine = prefsReader.ReadLine
            ' Exit Sub still runs the Finally block, so the streams are closed on this early
            ' return.
            If prefsLine Is Nothing Then Exit Sub
            ' A line that is not "True" or "False" throws FormatException, caught below;
            ' checkmarks set from earlier lines stay applied.
            _OptionsLeaveTaskOpenMenu.Checked = Boolean.Parse(prefsLine)

            prefsLine = prefsReader.ReadLine
            If prefsLine Is Nothing Then Exit Sub
            _OptionsDefaultStartMenu.Checked = Boolean.Parse(prefsLine)

        Catch ex As System.Exception
            MessageBox.Show("There was an error reading your preferences. This error may go away when the settings are saved again.", "Preferences Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
            If Not prefsReader Is Nothing Then prefsReader.Close()
            If Not prefsFile Is Nothing Then prefsFile.Close()
            If Not storeFile Is Nothing Then storeFile.Close()
        End Try
    End Sub
#End Region

#Region " Event Rigging and Handling "
    ''' <summary>
    ''' Preferences are loaded first so the saved default-start option decides whether the start
    ''' date is prefilled.
    ''' </summary>
    Private Sub TaskForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadPreferences()
        _Priority.Text = "Normal"
        _Status.Text = "Not Started"
        If _OptionsDefaultStartMenu.Checked Then _StartDateInk.Text = Date.Today.ToShortDateString
    End Sub

    Private Sub _Toolbar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles _Toolbar.ButtonClick
        If e.Button Is _SaveButton Then
            SaveAndCloseButtonHandler()
        ElseIf e.Button Is _SaveAndNewButton Then
            SaveAndNewButtonHandler()
        ElseIf e.Button Is _ClearButton Then
            ClearEntriesButtonHandler()
        ElseIf e.Button Is _ConvertButton Then
            ConvertToTextButtonHandler()
        ElseIf e.Button Is _OptionsButton Then
            ' The options menu pops up just below the clicked button's bottom-left corner.
            _OptionsMenu.Show(_Toolbar, New Point(e.Button.Rectangle.Left, e.Button.Rectangle.Bottom))
        End If
    End Sub

    Private Sub SaveAndCloseButtonHandler()
        Dim newTask As TaskItem
        newTask = InternalSaveTask()

        ' Display(False) opens the saved task without blocking, so this form can close straight
        ' away.
        If _OptionsLeaveTaskOpenMenu.Checked Then newTask.Display(False)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves, then clears the ink fields; priority, status and comments keep their values for the
    ''' next task.
    ''' </summary>
    Private Sub SaveAndNewButtonHandler()
        InternalSaveTask()
        ClearEntriesButtonHandler()
    End Sub

    Private Sub ClearEntriesButtonHandler()
        Dim ctrl As Quatavel.TabletControls.InkInputBox

        For Each ctrl In Me.GetInkControlsRecursive(Me.Controls)
            ctrl.Clear()
        Next
    End Sub

    Private Sub ConvertToTextButtonHandler()
        Dim ctrl As Quatavel.TabletControls.InkInputBox

        For Each ctrl In Me.GetInkControlsRecursive(Me.Controls)
            ctrl.RecognizeText()
        Next
    End Sub

    ''' <summary>
    ''' Clicking a label opens its combo box's list, giving pen users a larger target.
    ''' </summary>
    Private Sub _PriorityLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _PriorityLabel.Click
        _Priority.DroppedDown = True
    End Sub

    Private Sub _StatusLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _StatusLabel.Click
        _Status.DroppedDown = True
    End Sub

    ''' <summary>
    ''' Toggles the check; the new state is written only on the next save.
    ''' </summary>
    Private Sub _OptionsLeaveTaskOpenMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _OptionsLeaveTaskOpenMenu.Click
        _OptionsLeaveTaskOpenMenu.Checked = Not _OptionsLeaveTaskOpenMenu.Checked

    End Sub

    ''' <summary>
    ''' Fills an empty reminder date once a reminder time is entered: the day before a parsable due
    ''' date, the raw due text when it does not parse, or today when no due date exists.
    ''' </summary>
    Private Sub _ReminderTimeInk_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ReminderTimeInk.TextChanged
        If _ReminderDateInk.IsEmpty AndAlso Not _ReminderTimeInk.IsEmpty Then
            If Not _DueDateInk.IsEmpty Then
                Try
                    ' A due date one day later than today yields today as the reminder date, since
                    ' exactly one day is subtracted.
                    _ReminderDateInk.Text = Date.Parse(_DueDateInk.Text).Subtract(TimeSpan.FromDays(1)).ToShortDateString
                Catch ex As FormatException
                    _ReminderDateInk.Text = _DueDateInk.Text
                End Try
            Else
                _ReminderDateInk.Text = Date.Today.ToShortDateString
            End If
        End If
    End Sub

    Private Sub _OptionsDefaultStartMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _OptionsDefaultStartMenu.Click
        _OptionsDefaultStartMenu.Checked = Not _OptionsDefaultStartMenu.Checked
        ' Fills an empty start date when the option was just checked.
        If _OptionsDefaultStartMenu.Checked AndAlso _StartDateInk.IsEmpty Then
            _StartDateInk.Text = Date.Today.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Opens the date picker on the current due date, falling back to today when the field does not
    ''' parse; the field changes only when the dialog returns OK.
    ''' </summary>
    Private Sub _PickDueDateLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles _PickDueDateLink.LinkClicked
        Dim dtp As DatePickerDialog
        Dim initialDate As Date = Date.Today

        ' An empty or unreadable field throws FormatException, which is ignored so initialDate
        ' keeps today.
        Try
            initialDate = Date.Parse(_DueDateInk.Text)
        Catch ex As FormatException
        End Try

        dtp = New DatePickerDialog(initialDate)
        If dtp.ShowDialog = DialogResult.OK Then
            _DueDateInk.Text = dtp.SelectedDate.ToShortDateString()
        End If
    End Sub

    Private Sub _PickStartDateLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles _PickStartDateLink.LinkClicked
        Dim dtp As DatePickerDialog
        Dim initialDate As Date = Date.Today

        Try
            initialDate = Date.Parse(_StartDateInk.Text)
        Catch ex As FormatException
        End Try

        dtp = New DatePickerDialog(initialDate)
        If dtp.ShowDialog = DialogResult.OK Then
            _StartDateInk.Text = dtp.SelectedDate.ToShortDateString()
        End If
    End Sub

    Private Sub _PickReminderDateLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles _PickReminderDateLink.LinkClicked
        Dim dtp As DatePickerDialog
        Dim initialDate As Date = Date.Today

        Try
            initialDate = Date.Parse(_ReminderDateInk.Text)
        Catch ex As FormatException
        End Try

        dtp = New DatePickerDialog(initialDate)
        If dtp.ShowDialog = DialogResult.OK Then
            _ReminderDateInk.Text = dtp.SelectedDate.ToShortDateString()
        End If
    End Sub

    ''' <summary>
    ''' Disposes every ink input box found by the recursive search before the form goes away.
    ''' </summary>
    Private Sub TaskForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim inkControls As ArrayList = GetInkControlsRecursive(Me.Controls)
        Dim disposableControl As IDisposable

        For Each disposableControl In inkControls
            disposableControl.Dispose()
        Next

        ' Lets pending window messages be processed while the form is closing.
        System.Windows.Forms.Application.DoEvents()
    End Sub
#End Region

#End Region


#Region " Outlook Helpers "
    ''' <summary>
    ''' Set by the code that creates this form; InternalSaveTask dereferences it with no check.
    ''' </summary>
    Friend _Application As Microsoft.Office.Interop.Outlook.Application
    ''' <summary>
    ''' Builds and saves a new Outlook task from the fields and returns it; preferences are saved
    ''' first on every call, so option changes persist only when a task is saved.
    ''' </summary>
    Private Function InternalSaveTask() As Microsoft.Office.Interop.Outlook.TaskItem
        SavePreferences()

        Dim newTask As Microsoft.Office.Interop.Outlook.TaskItem
        newTask = CType(_Application.CreateItem(OlItemType.olTaskItem), Microsoft.Office.Interop.Outlook.TaskItem)

        ' Empty fields are skipped so Outlook's own defaults stay in place.
        If Not _NameInk.IsEmpty Then newTask.Subject = _NameInk.Text
        If Not _DueDateInk.IsEmpty Then
            Try
                newTask.DueDate = Date.Parse(_DueDateInk.Text)
            Catch ex As FormatException
                ' A bad date is reported but the save continues without that date.
                MessageBox.Show("Due date could not be used. It may be formatted incorrectly.", "Due Date", MessageBoxButtons.OK)
            End Try
        End If
        If Not _StartDateInk.IsEmpty Then
            Try
                newTask.StartDate = Date.Parse(_StartDateInk.Text)
            Catch ex As FormatException
                MessageBox.Show("Start date could not be used. It may be formatted incorrectly.", "Start Date", MessageBoxButtons.OK)
            End Try
        End If
        ' Or evaluates both tests, and either field alone is enough to request a reminder.
        If Not _ReminderDateInk.IsEmpty Or Not _ReminderTimeInk.IsEmpty Then
            Try
                newTask.ReminderSet = True
                ' Trim drops the separating space when one part is empty, so a time alone such as
                ' "9:00" parses as that time today.
                newTask.ReminderTime = Date.Parse(Trim(_ReminderDateInk.Text & " " & _ReminderTimeInk.Text))
            Catch ex As FormatException
                ' A parse failure undoes the ReminderSet made just above.
                newTask.ReminderSet = False
                MessageBox.Show("Reminder Date/Time could not be used. It may be formatted incorrectly.", "Reminder", MessageBoxButtons.OK)
            End Try
        Else
            newTask.ReminderSet = False
        End If

        ' Matching is case-insensitive via LCase; any text other than low or high, including an
        ' empty box, becomes normal importance.
        Select Case LCase(_Priority.Text)
            Case "low"
                newTask.Importance = OlImportance.olImportanceLow
            Case "high"
                newTask.Importance = OlImportance.olImportanceHigh
            Case Else
                newTask.Importance = OlImportance.olImportanceNormal
        End Select

        ' Unrecognized status text maps to not started, matching the value set on load.
        Select Case LCase(_Status.Text)
            Case "in progress"
                newTask.Status = OlTaskStatus.olTaskInProgress
            Case "completed"
                newTask.Status = OlTaskStatus.olTaskComplete
            Case "waiting"
                newTask.Status = OlTaskStatus.olTaskWaiting
            Case "deferred"
                newTask.Status = OlTaskStatus.olTaskDeferred
            Case Else
                newTask.Status = OlTaskStatus.olTaskNotStarted
        End Select

        If _Comments.TextLength > 0 Then
            newTask.Body = _Comments.Text
        End If

        ' The item is written to Outlook before it is returned, so the Display call in
        ' SaveAndCloseButtonHandler shows a stored task.
        newTask.Save()

        Return newTask

    End Function
#End Region

End Class
