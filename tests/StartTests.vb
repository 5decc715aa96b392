''' <summary>
''' Builds the strip from datos text holding a folder with one child link, followed by a root link.
''' The checks expect three items in order: the CONTROL item first, then the Tools folder, whose
''' Shell link carries its path in a ButtonTagStructure tag, then the Root link. The strip must also
''' be visible.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub LoadsFoldersAndLinksFromDatos()
        Gui.Run(Sub(f)
                    Dim items = f.MenuStripAccesos.Items
                    Assert.Equal(3, items.Count)
                    Assert.Equal("CONTROL", items(0).Tag)
                    Dim folder = DirectCast(items(1), ToolStripMenuItem)
                    Assert.Equal("Tools", folder.Text)
                    Assert.Equal("Shell", folder.DropDownItems(0).Text)
                    Assert.Equal("/bin/sh", CType(folder.DropDownItems(0).Tag, ButtonTagStructure).path)
                    Assert.Equal("Root", items(2).Text)
                    Assert.True(f.MenuStripAccesos.Visible)
                End Sub, Datos("<ITEM title='Tools' path=''><ITEM title='Shell' path='/bin/sh' par='' runin=''/></ITEM>",
                               "<ITEM title='Root' path='/bin/true' par='' runin=''/>"))
    End Sub
End Class
