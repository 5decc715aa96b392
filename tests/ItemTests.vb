Imports System.Xml.Linq

''' <summary>
''' Each test starts the program through Gui.Run with its own datos.xml, drives the menu by clicks,
''' and checks both the strip and the file the program saved. Dialogs are modal, so each one is
''' answered by an Answer armed before the click that opens it. That click returns once the dialog
''' has closed, so the checks after it see the result.
''' </summary>
Public Class ItemTests
    ''' <summary>
    ''' Three roots in the order A, Box, C. Box has an empty path and holds In, and it is the folder
    ''' the tests add to and move into.
    ''' </summary>
    Private Shared ReadOnly ThreeRoots As String = Datos("<ITEM title='A' path='/bin/true' par='' runin=''/>",
                                                         "<ITEM title='Box' path='' par='' runin=''><ITEM title='In' path='/bin/true' par='' runin=''/></ITEM>",
                                                         "<ITEM title='C' path='/bin/true' par='' runin=''/>")

    ''' <summary>
    ''' Searches the root items, then each root's direct drop-down children, and returns the first
    ''' item with the given text, or Nothing. Items two folders deep are not reached. The found
    ''' ToolStripItem is converted to clsMyToolStripMenuItem on return.
    ''' </summary>
    Private Shared Function Item(f As FormGomi, title As String) As clsMyToolStripMenuItem
        For Each i As ToolStripItem In f.MenuStripAccesos.Items
            If i.Text = title Then Return i
            For Each child As ToolStripItem In CType(i, ToolStripMenuItem).DropDownItems
                If child.Text = title Then Return child
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Joins the title attributes with commas, so a saved order compares with a menu order as one
    ''' string, such as A,Box,C.
    ''' </summary>
    Private Shared Function Titles(items As IEnumerable(Of XElement)) As String
        Return String.Join(",", items.Select(Function(x) x.Attribute("title").Value))
    End Function

    ''' <summary>
    ''' Keeps only items tagged with a ButtonTagStructure, so the strip's one other item drops out.
    ''' With ThreeRoots the strip holds four items, but this gives A,Box,C.
    ''' </summary>
    Private Shared Function Texts(items As ToolStripItemCollection) As String
        Return String.Join(",", items.Cast(Of ToolStripItem).Where(Function(i) TypeOf i.Tag Is ButtonTagStructure).Select(Function(i) i.Text))
    End Function

    ''' <summary>
    ''' Calls the form's MouseDown handler itself, with a right-button event at 0,0 and the item as
    ''' sender, instead of moving the mouse.
    ''' </summary>
    Private Shared Sub RightClick(f As FormGomi, item As ToolStripItem)
        f.MenuItem_MouseDown(item, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
    End Sub

    ''' <summary>
    ''' Arms an answer for the next edit dialog, which fills its four boxes and presses Aceptar;
    ''' call it before the click that opens the dialog. Answer clicks only once the same visible
    ''' form has been found on two ticks in a row.
    ''' </summary>
    Private Shared Sub AnswerEdit(title As String, path As String, Optional par As String = "", Optional runin As String = "")
        Answer(Function() FormGomi.frm, Sub(d)
                                            d.TextBoxNombre.Text = title
                                            d.TextBoxEnlace.Text = path
                                            d.TextBoxParametros.Text = par
                                            d.TextBoxDir.Text = runin
                                            d.ButtonAceptar.PerformClick()
                                        End Sub)
    End Sub

    ''' <summary>
    ''' The item runs /bin/sh -c "pwd &gt; out.txt" with runin as its folder, the XML escapes in par
    ''' becoming the quotes and &gt; the shell needs. out.txt must land in that folder and hold its
    ''' path. Gui.Run has moved the current directory to the temp folder, so the folder can only
    ''' come from runin.
    ''' </summary>
    <Fact>
    Public Sub LeftClickStartsThePathWithItsParametersInItsFolder()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "zenvirio-launch")
        IO.Directory.CreateDirectory(folder)
        ' Removes a file left by an earlier run so the wait below cannot end on it. File.Delete
        ' does nothing when the file is missing.
        IO.File.Delete(folder & "/out.txt")
        Gui.Run(Sub(f)
                    Item(f, "Run").PerformClick()
                    ' Waits up to 15 seconds for the started process to write, then trims the
                    ' newline that pwd adds.
                    PumpWhile(Function() Not IO.File.Exists(folder & "/out.txt"))
                    Assert.Equal(folder, IO.File.ReadAllText(folder & "/out.txt").Trim())
                End Sub, Datos("<ITEM title='Plain' path='/bin/true' par='' runin=''/>", "<ITEM title='Run' path='/bin/sh' par='-c &quot;pwd &gt; out.txt&quot;' runin='" & folder & "'/>"))
    End Sub

    ''' <summary>
    ''' When the path cannot start, the Err15 message comes first and the edit dialog follows it,
    ''' showing the item's path. The dialog's Answer is armed inside the message's handler, before
    ''' the message's button is pressed, since pressing it leads to the dialog.
    ''' </summary>
    <Fact>
    Public Sub APathThatCannotStartShowsErr15ThenTheEditDialog()
        Gui.Run(Sub(f)
                    Dim message As String = Nothing, shownPath As String = Nothing
                    Answer(Function() FormGomi.frmMsg, Sub(m)
                                                           message = m.LabelMsg.Text
                                                           Answer(Function() FormGomi.frm, Sub(d)
                                                                                               shownPath = d.TextBoxEnlace.Text
                                                                                               d.ButtonCerrar.PerformClick()
                                                                                           End Sub)
                                                           m.ButtonDefault.PerformClick()
                                                       End Sub)
                    Item(f, "Gone").PerformClick()
                    ' Language texts are cut at their first '#', and only that part is looked for
                    ' in the shown message.
                    Assert.Contains(FormGomi.DataRowLanguageTexts("Err15").ToString().Split("#"c)(0), message)
                    Assert.Equal("/nonexistent/gone", shownPath)
                End Sub, Datos("<ITEM title='Gone' path='/nonexistent/gone' par='' runin='/tmp'/>"))
    End Sub

    ''' <summary>
    ''' While the context form is open, it stays on top and records the item, and the item's
    ''' drop-down has AutoClose off so the drop-down stays open. Closing the form clears frmContext
    ''' and turns AutoClose back on.
    ''' </summary>
    <Fact>
    Public Sub RightClickOpensTheContextFormAndCloseShutsIt()
        Gui.Run(Sub(f)
                    Dim inner = Item(f, "In")
                    ' Opens Box first so In sits in a shown drop-down, whose AutoClose the checks
                    ' read through inner.Owner.
                    Item(f, "Box").ShowDropDown()
                    RightClick(f, inner)
                    Assert.Same(inner, FormGomi.MenuItemContextMenuShown)
                    Assert.True(FormGomi.frmContext.Visible)
                    Assert.True(FormGomi.frmContext.TopMost)
                    Assert.False(CType(inner.Owner, ToolStripDropDown).AutoClose)
                    FormGomi.frmContext.CmCerrar.PerformClick()
                    ' Lets the close finish before frmContext is checked.
                    Pump()
                    Assert.Null(FormGomi.frmContext)
                    Assert.True(CType(inner.Owner, ToolStripDropDown).AutoClose)
                End Sub, ThreeRoots)
    End Sub

    ''' <summary>
    ''' Modify rewrites the menu item and the first element of datos.xml from the dialog's four
    ''' boxes. Leaving the dialog with Cerrar changes neither.
    ''' </summary>
    <Fact>
    Public Sub ModifySavesTheDialogToTheItemAndDatos()
        Gui.Run(Sub(f)
                    RightClick(f, Item(f, "A"))
                    AnswerEdit("Changed", "/bin/ls", "-l", "/tmp")
                    FormGomi.frmContext.CmModificar.PerformClick()
                    ' A is the first saved element, so the modified values land there.
                    Dim stored = Gui.Saved().Root.Elements().First()
                    Assert.Equal("Changed", Item(f, "Changed").Text)
                    Assert.Equal({"Changed", "/bin/ls", "-l", "/tmp"}, {"title", "path", "par", "runin"}.Select(Function(a) stored.Attribute(a).Value))

                    RightClick(f, Item(f, "Changed"))
                    ' Types a new title but leaves with Cerrar, so neither the strip nor the file
                    ' may show Dropped.
                    Answer(Function() FormGomi.frm, Sub(d)
                                                        d.TextBoxNombre.Text = "Dropped"
                                                        d.ButtonCerrar.PerformClick()
                                                    End Sub)
                    FormGomi.frmContext.CmModificar.PerformClick()
                    Assert.Null(Item(f, "Dropped"))
                    Assert.Equal("Changed", Saved().Root.Elements().First().Attribute("title").Value)
                End Sub, ThreeRoots)
    End Sub

    ''' <summary>
    ''' The main menu's Nuevo appends at the end of the roots. The context form's Nuevo on the
    ''' folder Box appends inside it, after In. A dialog with an empty path gives a
    ''' ButtonTagStructure with its folder flag set.
    ''' </summary>
    <Fact>
    Public Sub NewAddsAtTheRootOrInsideTheFolderAndAnEmptyPathMakesAFolder()
        Gui.Run(Sub(f)
                    AnswerEdit("Fresh", "/bin/ls")
                    f.ToolStripMenuItemNuevo.PerformClick()
                    Assert.Equal("A,Box,C,Fresh", Texts(f.MenuStripAccesos.Items))
                    Assert.Equal("A,Box,C,Fresh", Titles(Saved().Root.Elements()))

                    RightClick(f, Item(f, "Box"))
                    AnswerEdit("Sub", "")
                    FormGomi.frmContext.CmNuevo.PerformClick()
                    Assert.Equal("In,Sub", Texts(Item(f, "Box").DropDownItems))
                    Assert.Equal("In,Sub", Titles(Saved().Root.Elements().ElementAt(1).Elements()))
                    Assert.True(CType(Item(f, "Sub").Tag, ButtonTagStructure).folder)
                End Sub, ThreeRoots)
    End Sub

    <Fact>
    Public Sub TheEditDialogFillsTheFolderAndTheTitleOrStaysOpen()
        Gui.Run(Sub(f)
                    AnswerEdit("Tool", "C:\Tools\app.exe")
                    f.ToolStripMenuItemNuevo.PerformClick()
                    Assert.Equal("C:\Tools", CType(Item(f, "Tool").Tag, ButtonTagStructure).runin)

                    AnswerEdit("", "http://www.example.org")
                    f.ToolStripMenuItemNuevo.PerformClick()
                    Assert.NotNull(Item(f, "example"))

                    Dim stayed As Boolean
                    Answer(Function() FormGomi.frm, Sub(d)
                                                        d.TextBoxEnlace.Text = "/bin/ls"
                                                        d.ButtonAceptar.PerformClick()
                                                        ' Gives Aceptar time to act before the dialog's
                                                        ' visibility is read.
                                                        Pump()
                                                        stayed = d.Visible
                                                        d.ButtonCerrar.PerformClick()
                                                    End Sub)
                    f.ToolStripMenuItemNuevo.PerformClick()
                    Assert.True(stayed)
                    ' Six strip items: the three roots, Tool, example and the untagged item. The
                    ' last dialog added nothing.
                    Assert.Equal(6, f.MenuStripAccesos.Items.Count)
                End Sub, ThreeRoots)
    End Sub

    ''' <summary>
    ''' Browse opens a file dialog, and the path, its folder and a title come back from the chosen
    ''' file. The title is upper-cased with the last extension cut: my.tool.exe gives MY.TOOL, and
    ''' mytool, which has no extension, gives MYTOOL.
    ''' </summary>
    <Fact>
    Public Sub BrowseFillsPathFolderAndTitleFromTheChosenFile()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "zenvirio-browse")
        IO.Directory.CreateDirectory(folder)
        ' The files are created empty so that the file dialog picks files that exist.
        IO.File.WriteAllText(folder & "/my.tool.exe", "")
        IO.File.WriteAllText(folder & "/mytool", "")
        Gui.Run(Sub(f)
                    Dim path As String = Nothing, dir As String = Nothing, title As String = Nothing, bare As String = Nothing
                    Answer(Function() FormGomi.frm, Sub(d)
                                                        ' Arms the answer for the file dialog before
                                                        ' pressing the browse button, which opens it
                                                        ' modally. The file dialog is the open form that is
                                                        ' neither the main form nor the edit form. Its
                                                        ' file-name box is the empty plain ComboBox, and its
                                                        ' Open button is matched with the mnemonic &
                                                        ' removed.
                                                        Dim pick = Sub(file As String)
                                                                       Answer(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) Not TypeOf o Is FormGomi AndAlso Not TypeOf o Is FormEditarEnlace),
                                                                              Sub(o)
                                                                                  Dim all = Controls(o)
                                                                                  all.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = file
                                                                                  all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                                                              End Sub)
                                                                       d.ButtonEnlace.PerformClick()
                                                                   End Sub
                                                        pick(folder & "/my.tool.exe")
                                                        path = d.TextBoxEnlace.Text
                                                        dir = d.TextBoxDir.Text
                                                        title = d.TextBoxNombre.Text
                                                        ' Empties the title so the second pick must fill it
                                                        ' anew.
                                                        d.TextBoxNombre.Text = ""
                                                        ' A failure in the second pick is kept as its
                                                        ' message, so it shows in the final comparison
                                                        ' instead of inside the dialog.
                                                        Try
                                                            pick(folder & "/mytool")
                                                            bare = d.TextBoxNombre.Text
                                                        Catch ex As Exception
                                                            bare = ex.Message
                                                        End Try
                                                        d.ButtonCerrar.PerformClick()
                                                    End Sub)
                    f.ToolStripMenuItemNuevo.PerformClick()
                    Assert.Equal({folder & "/my.tool.exe", folder, "MY.TOOL", "MYTOOL"}, {path, dir, title, bare})
                End Sub, ThreeRoots)
    End Sub

    ''' <summary>
    ''' Flattens a control tree depth first, each control before its children.
    ''' </summary>
    Private Shared Function Controls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Controls(x)))
    End Function

    ''' <summary>
    ''' Delete asks a question beginning with the item's name. The alternative button keeps the
    ''' item; the default button removes it from Box's drop-down and from Box's element in
    ''' datos.xml.
    ''' </summary>
    <Fact>
    Public Sub DeleteAsksByNameAndRemovesOnlyOnYes()
        Gui.Run(Sub(f)
                    Dim question As String = Nothing
                    RightClick(f, Item(f, "In"))
                    Answer(Function() FormGomi.frmMsg, Sub(m)
                                                           question = m.LabelMsg.Text
                                                           m.ButtonAlternative.PerformClick()
                                                       End Sub)
                    FormGomi.frmContext.CmEliminar.PerformClick()
                    Assert.StartsWith("In", question)
                    Assert.NotNull(Item(f, "In"))

                    RightClick(f, Item(f, "In"))
                    Answer(Function() FormGomi.frmMsg, Sub(m) m.ButtonDefault.PerformClick())
                    FormGomi.frmContext.CmEliminar.PerformClick()
                    Assert.Null(Item(f, "In"))
                    Assert.Empty(Saved().Root.Elements().ElementAt(1).Elements())
                End Sub, ThreeRoots)
    End Sub

    ''' <summary>
    ''' A move takes two clicks: the context command, then a left click on the target item. From
    ''' A,Box,C, Up on C then A gives A,C,Box, and Down on A then Box gives C,A,Box. Move-to on C
    ''' then Box puts C into Box before In, and Down on C then In, inside Box, gives In,C. Each step
    ''' is checked in the strip and in datos.xml.
    ''' </summary>
    <Fact>
    Public Sub MovesAboveIntoAndBelowTheClickedItem()
        Gui.Run(Sub(f)
                    RightClick(f, Item(f, "C"))
                    FormGomi.frmContext.CmMoveUp.PerformClick()
                    Item(f, "A").PerformClick()
                    Assert.Equal("A,C,Box", Texts(f.MenuStripAccesos.Items))
                    Assert.Equal("A,C,Box", Titles(Saved().Root.Elements()))

                    RightClick(f, Item(f, "A"))
                    FormGomi.frmContext.CmMoverDown.PerformClick()
                    Item(f, "Box").PerformClick()
                    Assert.Equal("C,A,Box", Texts(f.MenuStripAccesos.Items))
                    Assert.Equal("C,A,Box", Titles(Saved().Root.Elements()))

                    RightClick(f, Item(f, "C"))
                    FormGomi.frmContext.CmMoverA.PerformClick()
                    Item(f, "Box").PerformClick()
                    Assert.Equal("A,Box", Texts(f.MenuStripAccesos.Items))
                    Assert.Equal("C,In", Texts(Item(f, "Box").DropDownItems))
                    Assert.Equal("C,In", Titles(Saved().Root.Elements().ElementAt(1).Elements()))

                    ' Opens Box's drop-down so that C, now inside it, can be right-clicked and In
                    ' can be clicked.
                    Item(f, "Box").ShowDropDown()
                    RightClick(f, Item(f, "C"))
                    FormGomi.frmContext.CmMoverDown.PerformClick()
                    Item(f, "In").PerformClick()
                    Assert.Equal("In,C", Texts(Item(f, "Box").DropDownItems))
                    Assert.Equal("In,C", Titles(Saved().Root.Elements().ElementAt(1).Elements()))
                End Sub, ThreeRoots)
    End Sub

    ''' <summary>
    ''' Sets the item the context form would hold and calls the move-to-root handler directly. In
    ''' leaves Box for the end of the roots.
    ''' </summary>
    <Fact>
    Public Sub MoveToRootAndTheItemsTree()
        Gui.Run(Sub(f)
                    FormGomi.MenuItemContextMenuShown = Item(f, "In")
                    f.MenuItemMoverARaiz_Click(Nothing, EventArgs.Empty)
                    Assert.Equal("A,Box,C,In", Texts(f.MenuStripAccesos.Items))
                    Assert.Empty(Item(f, "Box").DropDownItems)
                    Assert.Equal("A,Box,C,In", Titles(Saved().Root.Elements()))

                    ' Turns each element into an item holding its name, a comment and its
                    ' children's items, depth first. A leaf still gets an empty items element, as
                    ' b and c show.
                    Dim tree = f.GetProfileItemsElement(XElement.Parse("<r><a><b/></a><c/></r>").Elements().ToList(), 0)
                    Assert.Equal("<items><item><name>a</name><!-- other elements here --><items><item><name>b</name><!-- other elements here --><items /></item></items></item>" &
                                 "<item><name>c</name><!-- other elements here --><items /></item></items>", tree.ToString(SaveOptions.DisableFormatting))
                End Sub, ThreeRoots)
    End Sub

    ''' <summary>
    ''' Each case is a style, the button pressed and the result expected. Cerrar answers as the
    ''' alternative button does: Cancel under OkCancel and No under YesNo, and under OkOnly it gives
    ''' Ok.
    ''' </summary>
    <Fact>
    Public Sub TheMessageBoxAnswersByStyleAndButton()
        Gui.Run(Sub(f)
                    Dim cases = {(MsgBoxStyle.OkOnly, "ButtonDefault", MsgBoxResult.Ok), (MsgBoxStyle.OkOnly, "ButtonCerrar", MsgBoxResult.Ok),
                                 (MsgBoxStyle.OkCancel, "ButtonDefault", MsgBoxResult.Ok), (MsgBoxStyle.OkCancel, "ButtonAlternative", MsgBoxResult.Cancel), (MsgBoxStyle.OkCancel, "ButtonCerrar", MsgBoxResult.Cancel),
                                 (MsgBoxStyle.YesNo, "ButtonDefault", MsgBoxResult.Yes), (MsgBoxStyle.YesNo, "ButtonAlternative", MsgBoxResult.No), (MsgBoxStyle.YesNo, "ButtonCerrar", MsgBoxResult.No)}
                    For Each c In cases
                        Dim button As String = c.Item2
                        ' The button's name is copied to a variable of this pass, so the handler
                        ' that runs later on a timer tick clicks this case's button.
                        Answer(Function() FormGomi.frmMsg, Sub(m) CType(m.Controls.Find(button, True)(0), Button).PerformClick())
                        ' ShowMsgBox returns once the armed answer has closed the box.
                        Assert.Equal(c.Item3, f.ShowMsgBox("", "Question", c.Item1))
                    Next
                End Sub, ThreeRoots)
    End Sub
End Class
