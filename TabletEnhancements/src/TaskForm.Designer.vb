Partial Class TaskForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents _NameInk As Quatavel.TabletControls.InkInputBox
    Friend WithEvents _Toolbar As System.Windows.Forms.ToolBar
    Friend WithEvents _ToolbarImages As System.Windows.Forms.ImageList
    Friend WithEvents _Priority As System.Windows.Forms.ComboBox
    Friend WithEvents _SaveButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents _PickDueDateLink As System.Windows.Forms.LinkLabel
    Friend WithEvents _PriorityLabel As System.Windows.Forms.Label
    Friend WithEvents _ClearButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents _OptionsLeaveTaskOpenMenu As System.Windows.Forms.MenuItem
    Friend WithEvents _SaveAndNewButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents _StartDateInk As Quatavel.TabletControls.InkInputBox
    Friend WithEvents _ReminderTimeInk As Quatavel.TabletControls.InkInputBox
    Friend WithEvents _ConvertButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents _DueDateInk As Quatavel.TabletControls.InkInputBox
    Friend WithEvents _OptionsButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents _Comments As Microsoft.Ink.InkEdit
    Friend WithEvents _OptionsDefaultStartMenu As System.Windows.Forms.MenuItem
    Friend WithEvents _StatusLabel As System.Windows.Forms.Label
    Friend WithEvents _OptionsMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _Status As System.Windows.Forms.ComboBox
    Friend WithEvents _CommentsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _ReminderDateInk As Quatavel.TabletControls.InkInputBox
    Friend WithEvents _PickReminderDateLink As System.Windows.Forms.LinkLabel
    Friend WithEvents _PickStartDateLink As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TaskForm))
        Me._NameInk = New Quatavel.TabletControls.InkInputBox
        Me._StartDateInk = New Quatavel.TabletControls.InkInputBox
        Me._Toolbar = New System.Windows.Forms.ToolBar
        Me._SaveButton = New System.Windows.Forms.ToolBarButton
        Me._SaveAndNewButton = New System.Windows.Forms.ToolBarButton
        Me._ClearButton = New System.Windows.Forms.ToolBarButton
        Me._ConvertButton = New System.Windows.Forms.ToolBarButton
        Me._OptionsButton = New System.Windows.Forms.ToolBarButton
        Me._OptionsMenu = New System.Windows.Forms.ContextMenu
        Me._OptionsLeaveTaskOpenMenu = New System.Windows.Forms.MenuItem
        Me._OptionsDefaultStartMenu = New System.Windows.Forms.MenuItem
        Me._ToolbarImages = New System.Windows.Forms.ImageList(Me.components)
        Me._ReminderTimeInk = New Quatavel.TabletControls.InkInputBox
        Me._ReminderDateInk = New Quatavel.TabletControls.InkInputBox
        Me._CommentsGroup = New System.Windows.Forms.GroupBox
        Me._Comments = New Microsoft.Ink.InkEdit
        Me._DueDateInk = New Quatavel.TabletControls.InkInputBox
        Me._Priority = New System.Windows.Forms.ComboBox
        Me._PriorityLabel = New System.Windows.Forms.Label
        Me._Status = New System.Windows.Forms.ComboBox
        Me._StatusLabel = New System.Windows.Forms.Label
        Me._PickDueDateLink = New System.Windows.Forms.LinkLabel
        Me._PickStartDateLink = New System.Windows.Forms.LinkLabel
        Me._PickReminderDateLink = New System.Windows.Forms.LinkLabel
        Me._CommentsGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        '_NameInk
        '
        Me._NameInk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._NameInk.Caption = "Task Name"
        Me._NameInk.Location = New System.Drawing.Point(8, 52)
        Me._NameInk.Name = "_NameInk"
        Me._NameInk.Size = New System.Drawing.Size(672, 52)
        Me._NameInk.TabIndex = 0
        Me._NameInk.WordList = Nothing
        '
        '_StartDateInk
        '
        Me._StartDateInk.Caption = "Start Date"
        Me._StartDateInk.Factoid = "DATE"
        Me._StartDateInk.Location = New System.Drawing.Point(284, 108)
        Me._StartDateInk.Name = "_StartDateInk"
        Me._StartDateInk.Size = New System.Drawing.Size(272, 52)
        Me._StartDateInk.TabIndex = 2
        Me._StartDateInk.WordList = Nothing
        Me._StartDateInk.WordMode = True
        '
        '_Toolbar
        '
        Me._Toolbar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me._Toolbar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me._SaveButton, Me._SaveAndNewButton, Me._ClearButton, Me._ConvertButton, Me._OptionsButton})
        Me._Toolbar.DropDownArrows = True
        Me._Toolbar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Toolbar.ImageList = Me._ToolbarImages
        Me._Toolbar.Location = New System.Drawing.Point(0, 0)
        Me._Toolbar.Name = "_Toolbar"
        Me._Toolbar.ShowToolTips = True
        Me._Toolbar.Size = New System.Drawing.Size(688, 44)
        Me._Toolbar.TabIndex = 11
        Me._Toolbar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        '_SaveButton
        '
        Me._SaveButton.ImageIndex = 0
        Me._SaveButton.Text = "Save and Close"
        Me._SaveButton.ToolTipText = "Save this contact"
        '
        '_SaveAndNewButton
        '
        Me._SaveAndNewButton.ImageIndex = 2
        Me._SaveAndNewButton.Text = "Save and New"
        Me._SaveAndNewButton.ToolTipText = "Save this contact and create a new one."
        '
        '_ClearButton
        '
        Me._ClearButton.ImageIndex = 1
        Me._ClearButton.Text = "Clear Entries"
        Me._ClearButton.ToolTipText = "Clear all entries"
        '
        '_ConvertButton
        '
        Me._ConvertButton.ImageIndex = 3
        Me._ConvertButton.Text = "Convert to Text"
        Me._ConvertButton.ToolTipText = "Convert handwriting in all fields to text."
        '
        '_OptionsButton
        '
        Me._OptionsButton.DropDownMenu = Me._OptionsMenu
        Me._OptionsButton.ImageIndex = 4
        Me._OptionsButton.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me._OptionsButton.Text = "Options"
        Me._OptionsButton.ToolTipText = "Various options."
        '
        '_OptionsMenu
        '
        Me._OptionsMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me._OptionsLeaveTaskOpenMenu, Me._OptionsDefaultStartMenu})
        '
        '_OptionsLeaveTaskOpenMenu
        '
        Me._OptionsLeaveTaskOpenMenu.Checked = True
        Me._OptionsLeaveTaskOpenMenu.Index = 0
        Me._OptionsLeaveTaskOpenMenu.Text = "Leave Task Open on Save"
        '
        '_OptionsDefaultStartMenu
        '
        Me._OptionsDefaultStartMenu.Index = 1
        Me._OptionsDefaultStartMenu.Text = "Use Default Start Date"
        '
        '_ToolbarImages
        '
        Me._ToolbarImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me._ToolbarImages.ImageSize = New System.Drawing.Size(32, 32)
        Me._ToolbarImages.ImageStream = CType(resources.GetObject("_ToolbarImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me._ToolbarImages.TransparentColor = System.Drawing.Color.Silver
        '
        '_ReminderTimeInk
        '
        Me._ReminderTimeInk.Caption = "Reminder Time"
        Me._ReminderTimeInk.Factoid = "TIME"
        Me._ReminderTimeInk.Location = New System.Drawing.Point(284, 164)
        Me._ReminderTimeInk.Name = "_ReminderTimeInk"
        Me._ReminderTimeInk.Size = New System.Drawing.Size(272, 52)
        Me._ReminderTimeInk.TabIndex = 14
        Me._ReminderTimeInk.WordList = Nothing
        Me._ReminderTimeInk.WordMode = True
        '
        '_ReminderDateInk
        '
        Me._ReminderDateInk.Caption = "Reminder Date"
        Me._ReminderDateInk.Factoid = "DATE"
        Me._ReminderDateInk.Location = New System.Drawing.Point(8, 164)
        Me._ReminderDateInk.Name = "_ReminderDateInk"
        Me._ReminderDateInk.Size = New System.Drawing.Size(272, 52)
        Me._ReminderDateInk.TabIndex = 13
        Me._ReminderDateInk.WordList = Nothing
        Me._ReminderDateInk.WordMode = True
        '
        '_CommentsGroup
        '
        Me._CommentsGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me._CommentsGroup.Controls.Add(Me._Comments)
        Me._CommentsGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._CommentsGroup.Location = New System.Drawing.Point(12, 220)
        Me._CommentsGroup.Name = "_CommentsGroup"
        Me._CommentsGroup.Size = New System.Drawing.Size(668, 324)
        Me._CommentsGroup.TabIndex = 15
        Me._CommentsGroup.TabStop = False
        Me._CommentsGroup.Text = "Comments"
        '
        '_Comments
        '
        Me._Comments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me._Comments.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._Comments.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Comments.ForeColor = System.Drawing.Color.Black
        Me._Comments.Location = New System.Drawing.Point(10, 24)
        Me._Comments.Name = "_Comments"
        Me._Comments.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me._Comments.Size = New System.Drawing.Size(648, 288)
        Me._Comments.TabIndex = 1
        Me._Comments.Text = ""
        '
        '_DueDateInk
        '
        Me._DueDateInk.Caption = "Due Date"
        Me._DueDateInk.Factoid = "DATE"
        Me._DueDateInk.Location = New System.Drawing.Point(8, 108)
        Me._DueDateInk.Name = "_DueDateInk"
        Me._DueDateInk.Size = New System.Drawing.Size(272, 52)
        Me._DueDateInk.TabIndex = 17
        Me._DueDateInk.WordList = Nothing
        Me._DueDateInk.WordMode = True
        '
        '_Priority
        '
        Me._Priority.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._Priority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Priority.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Priority.Items.AddRange(New Object() {"Low", "Normal", "High"})
        Me._Priority.Location = New System.Drawing.Point(560, 128)
        Me._Priority.Name = "_Priority"
        Me._Priority.Size = New System.Drawing.Size(120, 24)
        Me._Priority.TabIndex = 18
        '
        '_PriorityLabel
        '
        Me._PriorityLabel.AutoSize = True
        Me._PriorityLabel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._PriorityLabel.Location = New System.Drawing.Point(560, 112)
        Me._PriorityLabel.Name = "_PriorityLabel"
        Me._PriorityLabel.Size = New System.Drawing.Size(40, 15)
        Me._PriorityLabel.TabIndex = 19
        Me._PriorityLabel.Text = "Priority"
        '
        '_Status
        '
        Me._Status.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._Status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Status.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Status.Items.AddRange(New Object() {"Not Started", "In Progress", "Completed", "Waiting", "Deferred"})
        Me._Status.Location = New System.Drawing.Point(560, 184)
        Me._Status.Name = "_Status"
        Me._Status.Size = New System.Drawing.Size(120, 24)
        Me._Status.TabIndex = 20
        '
        '_StatusLabel
        '
        Me._StatusLabel.AutoSize = True
        Me._StatusLabel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._StatusLabel.Location = New System.Drawing.Point(560, 168)
        Me._StatusLabel.Name = "_StatusLabel"
        Me._StatusLabel.Size = New System.Drawing.Size(35, 15)
        Me._StatusLabel.TabIndex = 21
        Me._StatusLabel.Text = "Status"
        '
        '_PickDueDateLink
        '
        Me._PickDueDateLink.AutoSize = True
        Me._PickDueDateLink.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._PickDueDateLink.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._PickDueDateLink.Location = New System.Drawing.Point(240, 140)
        Me._PickDueDateLink.Name = "_PickDueDateLink"
        Me._PickDueDateLink.Size = New System.Drawing.Size(33, 15)
        Me._PickDueDateLink.TabIndex = 22
        Me._PickDueDateLink.TabStop = True
        Me._PickDueDateLink.Text = "Select"
        '
        '_PickStartDateLink
        '
        Me._PickStartDateLink.AutoSize = True
        Me._PickStartDateLink.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._PickStartDateLink.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._PickStartDateLink.Location = New System.Drawing.Point(516, 140)
        Me._PickStartDateLink.Name = "_PickStartDateLink"
        Me._PickStartDateLink.Size = New System.Drawing.Size(33, 15)
        Me._PickStartDateLink.TabIndex = 23
        Me._PickStartDateLink.TabStop = True
        Me._PickStartDateLink.Text = "Select"
        '
        '_PickReminderDateLink
        '
        Me._PickReminderDateLink.AutoSize = True
        Me._PickReminderDateLink.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._PickReminderDateLink.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._PickReminderDateLink.Location = New System.Drawing.Point(240, 196)
        Me._PickReminderDateLink.Name = "_PickReminderDateLink"
        Me._PickReminderDateLink.Size = New System.Drawing.Size(33, 15)
        Me._PickReminderDateLink.TabIndex = 24
        Me._PickReminderDateLink.TabStop = True
        Me._PickReminderDateLink.Text = "Select"
        '
        'TaskForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(688, 553)
        Me.Controls.Add(Me._PickReminderDateLink)
        Me.Controls.Add(Me._PickStartDateLink)
        Me.Controls.Add(Me._PickDueDateLink)
        Me.Controls.Add(Me._StatusLabel)
        Me.Controls.Add(Me._PriorityLabel)
        Me.Controls.Add(Me._Status)
        Me.Controls.Add(Me._Priority)
        Me.Controls.Add(Me._DueDateInk)
        Me.Controls.Add(Me._CommentsGroup)
        Me.Controls.Add(Me._ReminderTimeInk)
        Me.Controls.Add(Me._ReminderDateInk)
        Me.Controls.Add(Me._Toolbar)
        Me.Controls.Add(Me._StartDateInk)
        Me.Controls.Add(Me._NameInk)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(696, 587)
        Me.Name = "TaskForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Write New Task"
        Me._CommentsGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
