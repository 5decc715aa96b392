Imports Microsoft.Win32

Public Class SessionTests
    ''' <summary>
    ''' Datos text with a single root link titled A that points to /bin/true. Tests pass it to
    ''' Gui.Run when they need a loaded strip but do not care what is in it.
    ''' </summary>
    Private Shared ReadOnly OneRoot As String = Datos("<ITEM title='A' path='/bin/true' par='' runin=''/>")

    Private Shared Sub RaiseIcon(f As FormGomi, eventName As String)
        ' Calls NotifyIcon's protected On<eventName> method through reflection with empty event
        ' args, so the form's tray-icon handlers run as if the user had acted. If eventName names
        ' no such method, GetMethod returns Nothing and the Invoke call throws.
        GetType(NotifyIcon).GetMethod("On" & eventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.NotifyIconGomi, {EventArgs.Empty})
    End Sub

    ''' <summary>Takes out what the tests wrote into Mono's machine-wide registry.</summary>
    Private Shared Sub ClearLookUps()
        ' Passing False makes DeleteSubKeyTree skip keys that do not exist, so cleanup also works
        ' when a test failed before writing every key.
        Registry.ClassesRoot.DeleteSubKeyTree("Applications", False)
        Registry.ClassesRoot.DeleteSubKeyTree("ChromeHTML", False)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Classes", False)
    End Sub

    <Fact>
    Public Sub TheRegistryLookUpsCutQuoteOrFindNothing()
        Try
            ' The notepad command is unquoted and carries a %1 argument, so the expected result is
            ' the text cut before the first space.
            Registry.SetValue("HKEY_CLASSES_ROOT\Applications\notepad.exe\shell\open\command", "", "\apps\notepad.exe %1")
            ' Chrome's path is quoted, so the expected value has its quotes stripped and its
            ' arguments dropped.
            Registry.SetValue("HKEY_CLASSES_ROOT\ChromeHTML\shell\open\command", "", """\apps\chrome.exe"" --single -- ""%1""")
            ' Excel is found in two steps: the ProgID's CLSID value ({E}) leads to
            ' CLSID\{E}\LocalServer32, whose /automation switch must also be cut off.
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\Excel.Application\CLSID", "", "{E}")
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID\{E}\LocalServer32", "", "\apps\EXCEL.EXE /automation")
            ' Opera gets no key at all, so its lookup is expected to return an empty string rather
            ' than fail.
            Assert.Equal({"\apps\notepad.exe", "\apps\chrome.exe", "\apps\EXCEL.EXE", ""}, {GetNotePadPath(), GetGoogleChrome(), GetExcelPath(), GetOpera()})
        Finally
            ' This runs in Finally so the keys are removed even when an assertion fails, and later
            ' tests cannot see them.
            ClearLookUps()
        End Try
    End Sub

    <Fact>
    Public Sub TheFirstRunMakesTheDataTheRunValueAndTheDefaultItems()
        ' Real, empty executables are written so that the paths the registry values name exist on
        ' disk.
        Dim apps As String = IO.Path.Combine(IO.Path.GetTempPath(), "zenvirio-apps")
        IO.Directory.CreateDirectory(apps)
        IO.File.WriteAllText(apps & "/notepad.exe", "")
        IO.File.WriteAllText(apps & "/WINWORD.EXE", "")
        ' Backslashes give the registry values a Windows-style path; the expected NOTEPAD path
        ' below uses the same form.
        Dim winApps As String = apps.Replace("/", "\")
        Try
            Registry.SetValue("HKEY_CLASSES_ROOT\Applications\notepad.exe\shell\open\command", "", winApps & "\notepad.exe %1")
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\Word.Application\CLSID", "", "{W}")
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID\{W}\LocalServer32", "", winApps & "\WINWORD.EXE")
            ' Unlike the other tests, no datos text is given here. The assertions expect the data
            ' files, the Run value and default items to appear.
            Gui.Run(Sub(f)
                        For Each name In {"datos.xml", "prog.xml", "languages.xml"}
                            Assert.True(IO.File.Exists(DataDir & "/" & name), name)
                        Next
                        Assert.Equal(Application.ExecutablePath, Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "Zenvirio", ""))
                        Dim root = Gui.Saved().Root.Elements().ToList()
                        ' Only Word.Application and notepad are registered here, so Office holds
                        ' just WORD and no Excel or Chrome entries are expected.
                        Assert.Equal({"Favorites", "Office", "Internet", "NOTEPAD"}, root.Select(Function(x) x.Attribute("title").Value))
                        Assert.Equal("WORD", root(1).Elements().Single().Attribute("title").Value)
                        Assert.Equal(winApps & "\notepad.exe", root(3).Attribute("path").Value)
                        ' The strip has an extra CONTROL item at the front, so Office is at index
                        ' 2 here but at index 1 in the saved XML.
                        Assert.Equal({"CONTROL                    ", "Favorites", "Office", "Internet", "NOTEPAD"}, f.MenuStripAccesos.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                        Assert.Equal("WORD", CType(f.MenuStripAccesos.Items(2), ToolStripMenuItem).DropDownItems(0).Text)
                    End Sub)
        Finally
            ClearLookUps()
        End Try
    End Sub

    <Fact>
    Public Sub TheLanguageChangesTheTextsAndSurvivesARestart()
        ' Captures prog.xml after the switch to German, so the later runs start from that saved
        ' language.
        Dim prog As String = Nothing
        Gui.Run(Sub(f)
                    f.ToolStripMenuItemDE.PerformClick()
                    Assert.Equal({"Zenvirio beenden", "Sprache"}, {f.ToolStripMenuItemCerrar.Text, f.ToolStripMenuItemLang.Text})
                    Assert.StartsWith("Zenvirio läuft weiter.", f.NotifyIconGomi.BalloonTipText)
                    prog = IO.File.ReadAllText(DataDir & "/prog.xml")
                End Sub, OneRoot)
        Gui.Run(Sub(f) Assert.Equal("Zenvirio beenden", f.ToolStripMenuItemCerrar.Text), OneRoot, prog)
        ' With fr swapped in for de, the assertion expects the English text.
        Gui.Run(Sub(f) Assert.Equal("Close Zenvirio", f.ToolStripMenuItemCerrar.Text), OneRoot, prog.Replace(">de<", ">fr<"))
    End Sub

    <Fact>
    Public Sub HideTheTrayIconAndTheHideTimer()
        Gui.Run(Sub(f)
                    f.ToolStripMenuItemOcultar.PerformClick()
                    Assert.False(f.MenuStripAccesos.Visible)
                    RaiseIcon(f, "Click")
                    Assert.True(f.MenuStripAccesos.Visible)
                    ' myHideTimer is Shared, so its shortened 50 ms interval is set on the timer
                    ' itself. The 500 ms pump gives it time to fire and hide the strip.
                    FormGomi.myHideTimer.Interval = 50
                    FormGomi.myHideTimer.Start()
                    Pump(500)
                    Assert.False(f.MenuStripAccesos.Visible)
                End Sub, OneRoot)
    End Sub

    <Fact>
    Public Sub ResetLaysTheStripOutAgainAtTheBottomRight()
        Gui.Run(Sub(f)
                    ' Records where the strip was laid out and moves it to the origin; the refresh
                    ' must then restore the same bounds, 2 pixels in from the form's right edge.
                    Dim placed As Rectangle = f.SplitContainer1.Bounds
                    f.SplitContainer1.Location = New Point(0, 0)
                    f.ToolStripMenuItemActualizar.PerformClick()
                    Assert.Equal(placed, f.SplitContainer1.Bounds)
                    Assert.Equal(f.Width - 2, placed.Right)
                End Sub, OneRoot)
    End Sub

    <Fact>
    Public Sub CloseAsksFirstFromControlAndFromTheTray()
        Gui.Run(Sub(f)
                    ' The reply to frmMsg is set up before the click that shows the dialog. The
                    ' alternative button declines, so the form stays visible.
                    Answer(Function() FormGomi.frmMsg, Sub(m) m.ButtonAlternative.PerformClick())
                    f.ToolStripMenuItemCerrar.PerformClick()
                    Assert.True(f.Visible)
                    Answer(Function() FormGomi.frmMsg, Sub(m) m.ButtonDefault.PerformClick())
                    ' The tray menu's first item asks the same question; the default button
                    ' confirms, hiding both the form and the icon.
                    f.NotifyIconGomi.ContextMenu.MenuItems(0).PerformClick()
                    Assert.False(f.Visible)
                    Assert.False(f.NotifyIconGomi.Visible)
                    ' Mono raises the icon's click after its menu: it must not make a second FormGomi.
                    RaiseIcon(f, "Click")
                    ' The default-instance field must still hold the same form after the late
                    ' click.
                    Assert.Same(f, Global.Zenvirio.My.MyProject.Forms.m_FormGomi)
                End Sub, OneRoot)
    End Sub

    <Fact>
    Public Sub ShowErrorShowsTheLanguagesTextAndCanEndTheProgram()
        Gui.Run(Sub(f)
                    ' Switching to Dutch first means the error text must come from the selected
                    ' language.
                    f.ToolStripMenuItemNL.PerformClick()
                    Dim shown As String = Nothing
                    Answer(Function() FormGomi.frmMsg, Sub(m)
                                                           shown = m.LabelMsg.Text
                                                           m.ButtonDefault.PerformClick()
                                                       End Sub)
                    ShowError(MsgErrorId.err_auth_lock)
                    Assert.Equal("Deze registratie is ongeldig. De sleutel is verwijderd.", shown)
                    Assert.True(f.Visible)
                    Answer(Function() FormGomi.frmMsg, Sub(m) m.ButtonDefault.PerformClick())
                    ' The third argument True ends the program. Pump lets the close finish before
                    ' the form and icon are checked.
                    ShowError(MsgErrorId.err_codigo, "", True)
                    Pump()
                    Assert.False(f.Visible)
                    Assert.False(f.NotifyIconGomi.Visible)
                End Sub, OneRoot)
    End Sub
End Class
