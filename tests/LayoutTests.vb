Public Class LayoutTests
    <Fact>
    Public Sub RootItemsStandInRowsOfTheirOwnOnTheScreen()
        Gui.Run(Sub(f)
                    Dim screen As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds
                    Dim rows As New List(Of Rectangle)
                    For Each item As ToolStripItem In f.MenuStripAccesos.Items
                        Dim r As New Rectangle(f.MenuStripAccesos.PointToScreen(item.Bounds.Location), item.Bounds.Size)
                        Assert.True(screen.Contains(r), item.Text & " leaves the screen: " & r.ToString())
                        Assert.DoesNotContain(rows, Function(other) other.IntersectsWith(r))
                        rows.Add(r)
                    Next
                    Assert.Equal(4, rows.Count)
                    Assert.True(rows(0).Top > rows(1).Top, "CONTROL stands at the bottom")
                End Sub, Datos("<ITEM title='One' path='/bin/true'/>", "<ITEM title='Two' path='/bin/true'/>", "<ITEM title='Three' path=''/>"))
    End Sub
End Class
