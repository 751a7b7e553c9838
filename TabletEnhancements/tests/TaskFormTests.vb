Imports System.IO
Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' xUnit builds a new instance for each test, so every test gets its own stub Application with an
''' empty Tasks list, which the single-task asserts rely on.
''' </summary>
Public Class TaskFormTests

    Private ReadOnly _outlook As New Microsoft.Office.Interop.Outlook.Application

    Private Function Open() As TaskForm
        Dim form As New TaskForm
        form._Application = _outlook
        form.Show()
        InkWriter.Pump(100)
        Return form
    End Function

    ''' <summary>
    ''' Toolbar buttons are pressed by passing the toolbar's OnButtonClick name and event args for
    ''' the chosen button to InkWriter.Raise, not by a mouse click.
    ''' </summary>
    Private Shared Sub Press(ByVal form As TaskForm, ByVal button As ToolBarButton)
        InkWriter.Raise(form._Toolbar, "OnButtonClick", New ToolBarButtonClickEventArgs(button))
    End Sub

    ''' <summary>Runs the action while a timer closes each message box that it shows, and gives their captions.</summary>
    Private Shared Function ClosingMessageBoxes(ByVal action As Action) As List(Of String)
        Dim captions As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, and a message box runs its own message
        ' loop, so the ticks still fire and close boxes while action is blocked in one.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ' OpenForms is copied with ToList first, because closing a
                                       ' form removes it from that collection during the loop.
                                       For Each box As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                           ' Boxes are recognised by the class name alone, and
                                           ' captions are collected in the order the boxes are
                                           ' closed.
                                           If box.GetType().Name = "MessageBoxForm" Then
                                               captions.Add(box.Text)
                                               box.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return captions
    End Function

    ''' <summary>
    ''' Captures what the action writes to Console.Out, where the stub TaskItem reports Save and
    ''' Display; Finally restores the old writer even if the action throws.
    ''' </summary>
    Private Shared Function Output(ByVal action As Action) As String
        Dim console As TextWriter = System.Console.Out
        Dim writer As New StringWriter
        System.Console.SetOut(writer)
        Try
            action()
        Finally
            System.Console.SetOut(console)
        End Try
        Return writer.ToString()
    End Function

    <Fact>
    Public Sub OpensWithDefaultsAndTheOptionsSavedBefore()
        Dim first As TaskForm = Open()
        ' Each PerformClick flips the item it clicks: LeaveTaskOpen goes from True to False and
        ' DefaultStart from False to True, as the two asserts below check.
        first._OptionsLeaveTaskOpenMenu.Checked = True
        first._OptionsDefaultStartMenu.Checked = False
        first._OptionsLeaveTaskOpenMenu.PerformClick()
        first._OptionsDefaultStartMenu.PerformClick()
        Assert.False(first._OptionsLeaveTaskOpenMenu.Checked)
        Assert.True(first._OptionsDefaultStartMenu.Checked)
        Assert.Equal(Date.Today.ToShortDateString(), first._StartDateInk.Text)
        Press(first, first._SaveButton)

        ' The second form must show the options as left on the first rather than the defaults,
        ' with Priority and Status at Normal and Not Started and today's start date.
        Dim form As TaskForm = Open()
        Assert.Equal("Normal", form._Priority.Text)
        Assert.Equal("Not Started", form._Status.Text)
        Assert.False(form._OptionsLeaveTaskOpenMenu.Checked)
        Assert.True(form._OptionsDefaultStartMenu.Checked)
        Assert.Equal(Date.Today.ToShortDateString(), form._StartDateInk.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub SaveAndCloseSavesOneTaskFromTheFieldsAndDisplaysIt()
        Dim form As TaskForm = Open()
        form._NameInk.Text = "Call the bank"
        form._DueDateInk.Text = "4/17/2027"
        form._StartDateInk.Text = "4/10/2027"
        form._ReminderDateInk.Text = "4/16/2027"
        form._ReminderTimeInk.Text = "9:30 AM"
        form._Priority.Text = "High"
        form._Status.Text = "In Progress"
        form._Comments.Text = "Ask about the fees"
        form._OptionsLeaveTaskOpenMenu.Checked = True

        ' With LeaveTaskOpen checked, Save is expected to display the new task, seen as the stub's
        ' printed line, and to close and dispose the form.
        Dim printed As String = Output(Sub() Press(form, form._SaveButton))

        Dim task As TaskItem = Assert.Single(_outlook.Tasks)
        Assert.Equal("Call the bank", task.Subject)
        Assert.Equal(#4/17/2027#, task.DueDate)
        Assert.Equal(#4/10/2027#, task.StartDate)
        Assert.True(task.ReminderSet)
        ' The reminder joins the two ink boxes: date 4/16/2027 plus time 9:30 AM gives 4/16/2027
        ' 9:30 AM.
        Assert.Equal(#4/16/2027 9:30:00 AM#, task.ReminderTime)
        Assert.Equal(OlImportance.olImportanceHigh, task.Importance)
        Assert.Equal(OlTaskStatus.olTaskInProgress, task.Status)
        Assert.Equal("Ask about the fees", task.Body)
        Assert.Contains("Displaying task: Call the bank", printed)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaveAndNewSavesAndClearsOnlyTheInkBoxes()
        Dim form As TaskForm = Open()
        form._NameInk.Text = "First"
        form._Priority.Text = "Low"
        form._Comments.Text = "Same notes"
        Press(form, form._SaveAndNewButton)
        ' Save and New empties the ink boxes and puts them back in ink mode, but keeps Priority
        ' and Comments for the next task.
        Assert.True(form._NameInk.IsEmpty)
        Assert.True(form._NameInk.InInkMode)
        Assert.Equal("Low", form._Priority.Text)
        Assert.Equal("Same notes", form._Comments.Text)

        form._NameInk.Text = "Second"
        Press(form, form._SaveAndNewButton)
        Assert.Equal({"First", "Second"}, _outlook.Tasks.Select(Function(t) t.Subject))
        form.Close()
    End Sub

    <Fact>
    Public Sub ConvertAndClearActOnEveryInkBox()
        Dim form As TaskForm = Open()
        ' Convert must turn each box's ink into that text and take the box out of ink mode; Clear
        ' then empties every box and returns it to ink mode.
        InkWriter.Write(form._NameInk, "TILE")
        InkWriter.Write(form._DueDateInk, "417")
        Press(form, form._ConvertButton)
        Assert.Equal("TILE", form._NameInk.Text)
        Assert.Equal("417", form._DueDateInk.Text)
        Assert.False(form._DueDateInk.InInkMode)

        Press(form, form._ClearButton)
        Assert.True(form._NameInk.IsEmpty AndAlso form._DueDateInk.IsEmpty)
        Assert.True(form._NameInk.InInkMode AndAlso form._DueDateInk.InInkMode)
        form.Close()
    End Sub

    <Fact>
    Public Sub SelectLinksPickADateStartingFromTheFieldsDate()
        Dim form As TaskForm = Open()
        Dim shown As New List(Of Date)
        Dim browsedWithoutClosing As New List(Of Boolean)
        ' The work runs on a timer because the link click is expected to stay in the dialog until
        ' a date is picked: it records the first date shown, clicks near the calendar's top-right
        ' next-month arrow, checks the selection moved one month with the dialog still open, then
        ' picks 2 May 2027.
        Dim pick As Action(Of LinkLabel) =
            Sub(link)
                Using timer As New Timer With {.Interval = 50}
                    AddHandler timer.Tick, Sub()
                                               timer.Stop()
                                               Dim dialog As DatePickerDialog = System.Windows.Forms.Application.OpenForms.OfType(Of DatePickerDialog)().Single()
                                               Dim calendar As MonthCalendar = dialog._Calendar
                                               shown.Add(dialog.SelectedDate)
                                               InkWriter.Mouse(calendar, "OnMouseDown", MouseButtons.Left, calendar.Width - 20, 20)
                                               InkWriter.Mouse(calendar, "OnMouseUp", MouseButtons.Left, calendar.Width - 20, 20)
                                               browsedWithoutClosing.Add(calendar.SelectionStart = shown.Last().AddMonths(1) AndAlso dialog.Visible)
                                               calendar.SelectionStart = #5/2/2027#
                                               InkWriter.Raise(calendar, "OnDateSelected", New DateRangeEventArgs(#5/2/2027#, #5/2/2027#))
                                           End Sub
                    timer.Start()
                    InkWriter.Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
                End Using
            End Sub
        ' Worked through: the due field holds 4/17/2027, so its dialog opens there; "someday" does
        ' not parse and the reminder field is empty, so both of those open on today.
        form._DueDateInk.Text = "4/17/2027"
        pick(form._PickDueDateLink)
        form._StartDateInk.Text = "someday"
        pick(form._PickStartDateLink)
        pick(form._PickReminderDateLink)

        Assert.Equal({#4/17/2027#, Date.Today, Date.Today}, shown)
        Assert.Equal({True, True, True}, browsedWithoutClosing)
        Assert.Equal(#5/2/2027#.ToShortDateString(), form._DueDateInk.Text)
        Assert.Equal(#5/2/2027#.ToShortDateString(), form._StartDateInk.Text)
        Assert.Equal(#5/2/2027#.ToShortDateString(), form._ReminderDateInk.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub WrittenReminderTimeFillsAnEmptyReminderDate()
        Dim form As TaskForm = Open()
        ' Each run clears the form, optionally sets the due date, writes 417 as the reminder time
        ' and recognises it, then reads the reminder date that recognition filled in.
        Dim reminderDateFor As Func(Of String, String) =
            Function(dueDate)
                Press(form, form._ClearButton)
                If dueDate IsNot Nothing Then form._DueDateInk.Text = dueDate
                InkWriter.Write(form._ReminderTimeInk, "417")
                form._ReminderTimeInk.RecognizeText()
                Return form._ReminderDateInk.Text
            End Function
        ' Due 4/10/2027 gives the day before, 4/9/2027; unparseable due text "soon" is copied
        ' unchanged; with no due date the reminder date is today.
        Assert.Equal(#4/9/2027#.ToShortDateString(), reminderDateFor("4/10/2027"))
        Assert.Equal("soon", reminderDateFor("soon"))
        Assert.Equal(Date.Today.ToShortDateString(), reminderDateFor(Nothing))
        form.Close()
    End Sub

    <Fact>
    Public Sub DatesThatDoNotParseAreReportedAndTheTaskIsStillSaved()
        Dim form As TaskForm = Open()
        form._NameInk.Text = "Dentist"
        form._DueDateInk.Text = "soon"
        form._StartDateInk.Text = "later"
        form._ReminderDateInk.Text = "never"
        form._OptionsLeaveTaskOpenMenu.Checked = False

        ' Each unparseable date shows one message box captioned with its field, in the order due,
        ' start, reminder, and the save still happens without a reminder.
        Dim captions As List(Of String) = ClosingMessageBoxes(Sub() Press(form, form._SaveButton))

        Assert.Equal({"Due Date", "Start Date", "Reminder"}, captions)
        Dim task As TaskItem = Assert.Single(_outlook.Tasks)
        Assert.Equal("Dentist", task.Subject)
        Assert.False(task.ReminderSet)
    End Sub

    <Fact>
    Public Sub LabelsDropTheirListsDownAndClosingDisposesTheInkBoxes()
        Dim form As TaskForm = Open()
        InkWriter.Raise(form._PriorityLabel, "OnClick", EventArgs.Empty)
        Assert.True(form._Priority.DroppedDown)
        InkWriter.Raise(form._StatusLabel, "OnClick", EventArgs.Empty)
        Assert.True(form._Status.DroppedDown)
        form.Close()
        Assert.True(form._NameInk.IsDisposed AndAlso form._ReminderTimeInk.IsDisposed)
    End Sub

    <Fact>
    Public Sub PriorityAndStatusTextMapToOutlookValuesAndAReminderNeedsADateOrTime()
        Dim form As TaskForm = Open()
        form._OptionsLeaveTaskOpenMenu.Checked = False
        ' Each Save and New adds one task: tasks 0 to 2 come from the three priorities and 3 to 7
        ' from the five statuses, in item order.
        For Each priority As String In form._Priority.Items
            form._Priority.Text = priority
            Press(form, form._SaveAndNewButton)
        Next
        For Each status As String In form._Status.Items
            form._Status.Text = status
            Press(form, form._SaveAndNewButton)
        Next
        form._ReminderDateInk.Text = "4/16/2027"
        Press(form, form._SaveAndNewButton)

        Dim tasks As List(Of TaskItem) = _outlook.Tasks
        Assert.Equal(New OlImportance() {OlImportance.olImportanceLow, OlImportance.olImportanceNormal, OlImportance.olImportanceHigh}, tasks.Take(3).Select(Function(t) t.Importance).ToArray())
        Assert.Equal(New OlTaskStatus() {OlTaskStatus.olTaskNotStarted, OlTaskStatus.olTaskInProgress, OlTaskStatus.olTaskComplete, OlTaskStatus.olTaskWaiting, OlTaskStatus.olTaskDeferred}, tasks.Skip(3).Take(5).Select(Function(t) t.Status).ToArray())
        ' Task 7 has empty reminder boxes, so no reminder is set; task 8 has only the date, which
        ' gives a reminder at midnight on 4/16/2027.
        Assert.False(tasks(7).ReminderSet)
        Assert.True(tasks(8).ReminderSet)
        Assert.Equal(#4/16/2027#, tasks(8).ReminderTime)
        form.Close()
    End Sub

End Class
