' Stand-in for Office's command bars (Microsoft.Office.Core): bars of buttons that an add-in adds
' to the Outlook explorer, which shows them.
Namespace Microsoft.Office.Core

    Public Enum MsoBarPosition
        msoBarTop = 1
    End Enum

    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Enum MsoButtonStyle
        msoButtonIconAndCaption = 3
    End Enum

    Public Class CommandBars
        Inherits List(Of CommandBar)

        Public Overloads Function Add(ByVal Name As Object) As CommandBar
            Dim bar As New CommandBar
            bar.Name = CStr(Name)
            MyBase.Add(bar)
            Return bar
        End Function
    End Class

    Public Class CommandBar
        Public Property Name As String
        Public Property Visible As Boolean
        Public Property Position As MsoBarPosition
        Public ReadOnly Property Controls As New CommandBarControls

        ''' <summary>Finds the first control of the type with the tag, only visible ones when Visible is True.</summary>
        Public Function FindControl(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Tag As Object = Nothing, Optional ByVal Visible As Object = Nothing) As CommandBarControl
            For Each control As CommandBarControl In Controls
                If TypeOf control Is CommandBarButton AndAlso control.Tag = CStr(Tag) AndAlso (Not Equals(Visible, True) OrElse control.Visible) Then
                    Return control
                End If
            Next
            Return Nothing
        End Function
    End Class

    Public Class CommandBarControls
        Inherits List(Of CommandBarControl)

        ''' <summary>Adds a new button before the 1-based position Before, or at the end.</summary>
        Public Overloads Function Add(ByVal Type As Object, ByVal Id As Object, ByVal Parameter As Object, ByVal Before As Object) As CommandBarControl
            Dim button As New CommandBarButton
            If TypeOf Before Is Integer Then
                Insert(Math.Min(Math.Max(CInt(Before), 1), Count + 1) - 1, button)
            Else
                MyBase.Add(button)
            End If
            Return button
        End Function
    End Class

    Public Class CommandBarControl
        Public Property Caption As String
        Public Property Tag As String
        Public Property BeginGroup As Boolean
        Public Property Visible As Boolean = True
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        Public Property BuiltInFace As Boolean
        Public Property FaceId As Integer
        Public Property Style As MsoButtonStyle

        ''' <summary>Acts as a click on the button.</summary>
        Public Sub Execute()
            Dim cancel As Boolean
            RaiseEvent Click(Me, cancel)
        End Sub
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl

        Public ReadOnly Property Controls As New CommandBarControls
    End Class

End Namespace
