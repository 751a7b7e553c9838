''' <summary>
''' Picks one date and closes itself as soon as the user picks a date.
''' </summary>
Public Class DatePickerDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal value As DateTime)
        Me.New()
        SelectedDate = value
    End Sub

    Public Property SelectedDate() As DateTime
        Get
            Return _selectedDate
        End Get
        Set(ByVal Value As DateTime)
            ' The flag keeps a date set from code, as the value constructor does, from closing the
            ' dialog.
            _progSetting = True
            _selectedDate = Value
            _Calendar.SelectionStart = Value
            _progSetting = False
        End Set
    End Property

    Private _progSetting As Boolean
    Private _selectedDate As DateTime

    Private Sub _Calendar_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles _Calendar.DateSelected
        If Not _progSetting Then
            ' close the dialog
            _selectedDate = _Calendar.SelectionStart
            ' Only a date picked by the user reaches here, and that pick ends the dialog with OK.
            DialogResult = DialogResult.OK
            Application.DoEvents()
            Close()
        End If
    End Sub
End Class
