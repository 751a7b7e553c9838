' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): the application, its
' explorer window with the command bars, and task items, which are written to standard output.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olTaskItem = 3
    End Enum

    Public Enum OlImportance
        olImportanceLow = 0
        olImportanceNormal = 1
        olImportanceHigh = 2
    End Enum

    Public Enum OlTaskStatus
        olTaskNotStarted = 0
        olTaskInProgress = 1
        olTaskComplete = 2
        olTaskWaiting = 3
        olTaskDeferred = 4
    End Enum

    Public Class Application
        Private _explorer As Explorer

        ''' <summary>The tasks saved in this session, in the order of their first save.</summary>
        Public ReadOnly Property Tasks As New List(Of TaskItem)

        Public Function ActiveExplorer() As Explorer
            If _explorer Is Nothing Then _explorer = New Explorer
            Return _explorer
        End Function

        ''' <summary>
        ''' ItemType is ignored and a TaskItem is always returned, whereas Outlook creates an item
        ''' of the requested type.
        ''' </summary>
        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            Return New TaskItem(Me)
        End Function
    End Class

    ''' <summary>A plain window that shows each visible command bar as a row of its buttons.</summary>
    Public Class Explorer
        Inherits Form

        Public ReadOnly Property CommandBars As New CommandBars

        Public Sub New()
            Text = "Outlook"
            Size = New System.Drawing.Size(640, 400)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            For Each bar As CommandBar In CommandBars
                If bar.Visible Then
                    Dim row As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
                    For Each control As CommandBarControl In bar.Controls
                        Dim barButton As CommandBarButton = TryCast(control, CommandBarButton)
                        If barButton IsNot Nothing AndAlso barButton.Visible Then
                            Dim button As New Button With {.Text = barButton.Caption, .AutoSize = True}
                            AddHandler button.Click, Sub() barButton.Execute()
                            row.Controls.Add(button)
                        End If
                    Next
                    Controls.Add(row)
                End If
            Next
            MyBase.OnLoad(e)
        End Sub
    End Class

    Public Class TaskItem
        Private ReadOnly _application As Application

        Friend Sub New(ByVal application As Application)
            _application = application
        End Sub

        Public Property Subject As String
        Public Property DueDate As Date
        Public Property StartDate As Date
        Public Property ReminderSet As Boolean
        Public Property ReminderTime As Date
        Public Property Importance As OlImportance
        Public Property Status As OlTaskStatus
        Public Property Body As String

        ''' <summary>
        ''' Adds the item to Application.Tasks and prints its fields, whereas Outlook stores it in a
        ''' folder.
        ''' </summary>
        Public Sub Save()
            If Not _application.Tasks.Contains(Me) Then _application.Tasks.Add(Me)
            Console.WriteLine("Task saved: Subject={0}; DueDate={1:d}; StartDate={2:d}; ReminderSet={3}; ReminderTime={4:g}; Importance={5}; Status={6}; Body={7}", _
                Subject, DueDate, StartDate, ReminderSet, ReminderTime, Importance, Status, Replace(Replace(Body, vbCr, ""), vbLf, " "))
        End Sub

        ''' <summary>
        ''' Only prints the subject and ignores Modal, whereas Outlook shows the item in an
        ''' inspector window.
        ''' </summary>
        Public Sub Display(Optional ByVal Modal As Object = Nothing)
            Console.WriteLine("Displaying task: {0}", Subject)
        End Sub
    End Class

End Namespace
