''' <summary>
''' Checks where the launcher puts its strip and drop-downs on the primary screen. Each strip item
''' must lie wholly on the screen and overlap no other, and the first one, CONTROL, must stand
''' lowest. A folder's drop-down, and that of a folder inside it, must open wholly to the left of
''' its item without covering any strip item.
''' </summary>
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
                    ' Three data items plus the CONTROL item make four.
                    Assert.Equal(4, rows.Count)
                    Assert.True(rows(0).Top > rows(1).Top, "CONTROL stands at the bottom")
                End Sub, Datos("<ITEM title='One' path='/bin/true'/>", "<ITEM title='Two' path='/bin/true'/>", "<ITEM title='Three' path=''/>"))
    End Sub

    <Fact>
    Public Sub FolderDropDownsOpenToTheLeftOfTheirItemBesideTheStrip()
        Gui.Run(Sub(f)
                    ' Index 0 is the CONTROL item, so index 1 is Tools. Deeper comes after Mark
                    ' inside it.
                    Dim tools = DirectCast(f.MenuStripAccesos.Items(1), ToolStripMenuItem)
                    Dim deeper = DirectCast(tools.DropDownItems(1), ToolStripMenuItem)
                    tools.ShowDropDown()
                    deeper.ShowDropDown()
                    Pump()
                    ' Converts the strip items to screen coordinates so they compare with the
                    ' drop-downs' bounds.
                    Dim strip = f.MenuStripAccesos.Items.Cast(Of ToolStripItem).Select(Function(i) New Rectangle(f.MenuStripAccesos.PointToScreen(i.Bounds.Location), i.Bounds.Size)).ToList()
                    For Each item In {tools, deeper}
                        Dim shown As Rectangle = item.DropDown.Bounds
                        ' A drop-down's right edge may touch its item's left edge but not pass it.
                        Assert.True(shown.Right <= item.GetCurrentParent().PointToScreen(item.Bounds.Location).X, item.Text & "'s drop-down is not to its left: " & shown.ToString())
                        Assert.DoesNotContain(strip, Function(r) r.IntersectsWith(shown))
                    Next
                End Sub, Datos("<ITEM title='Tools' path=''><ITEM title='Mark' path='/bin/true'/><ITEM title='Deeper' path=''><ITEM title='Deep' path='/bin/true'/></ITEM></ITEM>", "<ITEM title='Root' path='/bin/true'/>"))
    End Sub
End Class
