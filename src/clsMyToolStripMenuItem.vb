''' <summary>
''' Menu item that keeps its dropdown open and drives FormGomi's timers on mouse enter and leave.
''' </summary>
Public Class clsMyToolStripMenuItem
    Inherits ToolStripMenuItem

    Protected Overrides Sub OnDropDownShow(e As EventArgs)
        MyBase.OnDropDownShow(e)

        ' Mono's ShowDropDown ignores DropDownDirection and places the drop-down by the drop-down's
        ' own direction: hand it this item's, so that it opens to the left as on Windows.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then DropDown.DefaultDropDownDirection = DropDownDirection
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(ByVal text As String)
        MyBase.Text = text
    End Sub

    Protected Overrides Sub SetBounds(ByVal rect As Rectangle)
        ' Mono's vertical stack puts every right-aligned item at the same bottom spot: stack them
        ' bottom-up in the strip's order, as Windows does.
        If Alignment = ToolStripItemAlignment.Right AndAlso TypeOf Owner Is MenuStrip AndAlso Owner.Orientation = Orientation.Vertical AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
            For Each item As ToolStripItem In Owner.Items
                If item Is Me Then Exit For
                If item.Alignment = ToolStripItemAlignment.Right AndAlso item.Available Then rect.Y -= item.Height
            Next
        End If

        MyBase.SetBounds(rect)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)

        ' Items on "MenuStripContext" start no timers. Any other item records itself and starts
        ' both timers, which OnMouseEnter stops again.
        If Me.Owner.Name <> "MenuStripContext" Then
            FormGomi.MenuItemLeave = Me
            FormGomi.myTimer.Start()
            FormGomi.myHideTimer.Start()
        End If

    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        FormGomi.myTimer.Stop()
        FormGomi.myHideTimer.Stop()

        MyBase.OnMouseEnter(e)
    End Sub

    ''' <summary>
    ''' The base is not called, and the dropdown is reopened whenever it would hide.
    ''' </summary>
    Protected Overrides Sub OnDropDownHide(ByVal e As EventArgs)
        Me.ShowDropDown()
    End Sub

    Private Sub clsMyToolStripMenuItem_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        e.Graphics.FillRectangle(Brushes.Transparent, 0, 0, Me.Width, Me.Height)
    End Sub
End Class
