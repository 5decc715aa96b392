Imports System.Threading
Imports System.Net
Imports System.Xml
Imports System.Text

''' <summary>
''' Runs a tray launcher: a vertical strip of menu items, nested into folders, where each link
''' starts a program with a stored path, working directory and arguments. The menu tree is kept in
''' datos.xml in a folder under My Documents, and each ITEM element maps to one
''' clsMyToolStripMenuItem. The item's Tag holds the launch data and a reference back to its
''' XElement, so every add, edit, move or delete changes both trees and then saves the file.
''' Settings and registration data come from prog.xml through ProgDataSet, and UI text comes from
''' languages.xml through the shared DataRowLanguageTexts row. Two shared timers close idle
''' drop-downs and hide the strip, and they check the shared dialog fields frm, frmContext and
''' frmMsg so they stay idle while a dialog is open. At 25 or more items a background handshake with
''' a web service runs, and a registration and payment flow decides whether more items may be added.
''' </summary>
Public Class FormGomi

#Region "Atributes and methods of the form"
    ''' <summary>
    ''' Shown after the program name in the tray icon's tooltip and in the balloon title.
    ''' </summary>
    Private ZenvirioVersion As String = Application.ProductVersion
    ''' <summary>
    ''' Set when the tray balloon closes. After that, hiding the strip no longer shows the balloon.
    ''' </summary>
    Private BalloonTipClicked As Boolean
    ''' <summary>
    ''' Set by FindCreateXMLDatos when the data folder or datos.xml had to be created. FormGomi_Load
    ''' then registers the program to run at startup and adds the default entries.
    ''' </summary>
    Private FirstRun As Boolean

#Region "Connection"
    ''' <summary>
    ''' Base address for every web call in the handshake, registration and payment flows; each page
    ''' path and query string is appended to it.
    ''' </summary>
    Public Shared UrlRoot As String = "http://www.launcher-site.example"
    ''' <summary>
    ''' Credentials read from prog.xml by HandShake or entered in StartRegistration, and placed in
    ''' the check and payment queries.
    ''' </summary>
    Private Shared Email As String = ""
    Private Shared ProgCode As String = ""
#End Region

#Region "xmls"
    ''' <summary>
    ''' The languages.xml headers row whose columns supply every UI text. LoadXMLLanguages chooses
    ''' it, and the dialogs and ShowMsgBox read from it.
    ''' </summary>
    Public Shared DataRowLanguageTexts As DataRow
#End Region

#Region "Forms"
    ''' <summary>
    ''' Each dialog field is set while that dialog exists and cleared after it closes. The two
    ''' timers test these fields to decide whether the strip and its drop-downs may close.
    ''' </summary>
    Public Shared frm As FormEditarEnlace
    Public Shared frmContext As FormContextMenu
    Public Shared frmMsg As FormMsgBox
    ''' <summary>
    ''' Shared with the message dialog. ShowMsgBox sets frmMsgBtnTypes and frmMsgBtnFocus before
    ''' opening it, and returns frmMsgResult as it stands after the dialog closes.
    ''' </summary>
    Public Shared frmMsgResult As MsgBoxResult
    Public Shared frmMsgBtnTypes As MsgBoxStyle
    Public Shared frmMsgBtnFocus As Integer
#End Region

#Region "Payments"
    ''' <summary>
    ''' Set when the item limit is passed or a registration step fails. While Paid is False, it
    ''' makes MenuItemNuevo_Click start payment instead of adding an item.
    ''' </summary>
    Private PaymentRequired As Boolean
    ''' <summary>
    ''' Written by HandShake through CheckProgInfo's ByRef argument, and set to True when the
    ''' handshake result is web_error.
    ''' </summary>
    Public Shared Paid As Boolean = False
#End Region

#Region "Menus"

    ''' <summary>
    ''' Item threshold. Loading this many or more starts the handshake, and adding is blocked once
    ''' CurrentItems is above it while Paid is False.
    ''' </summary>
    Private Const MaxItems As Integer = 25
    ''' <summary>
    ''' Number of menu items built from datos.xml plus those added since.
    ''' </summary>
    Private CurrentItems As Integer
    ''' <summary>
    ''' Set by AddProgNode when building any item throws. It stops the rest of the tree walk and
    ''' makes LoadXMLDatosProgs close the form.
    ''' </summary>
    Private ErrorAddProgNode As Boolean
    ''' <summary>
    ''' The last menu item the mouse left. TimerEventHideDropDowns closes the drop-downs from this
    ''' item up to the strip.
    ''' </summary>
    Public Shared MenuItemLeave As ToolStripMenuItem

#Region " Closing timmers "
    ''' <summary>
    ''' Close delay for drop-downs. MouseLeave handlers start it and MouseEnter handlers stop it, so
    ''' drop-downs close about one second (the interval set in InitControls) after the pointer
    ''' leaves unless it comes back.
    ''' </summary>
    Public Shared WithEvents myTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Closes the drop-down chain of MenuItemLeave and turns AutoClose back on at each level,
    ''' undoing what MenuItem_MouseDown turned off. While a context form is up it restarts itself
    ''' instead, checking again each interval until frmContext is cleared.
    ''' </summary>
    Private Shared Sub TimerEventHideDropDowns(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles myTimer.Tick
        Dim locker As New Object
        SyncLock locker
            Dim HideDropDowns As Boolean
            Try
                HideDropDowns = True

                'the timer has start() state while there is no control hovered, so this is checked everytime first
                myTimer.Stop()

                ' In effect only frmContext matters here: the first test also requires it, so both
                ' branches keep the drop-downs open exactly when frmContext is set.
                If frm IsNot Nothing And frmContext IsNot Nothing And frmMsg IsNot Nothing Then
                    HideDropDowns = False
                ElseIf frmContext IsNot Nothing Then
                    HideDropDowns = False
                End If

                If HideDropDowns Then
                    If MenuItemLeave IsNot Nothing Then
                        ' A MenuStrip owner is the top strip itself, which has no AutoClose to
                        ' restore; any other owner is a drop-down.
                        If TypeOf MenuItemLeave.Owner Is MenuStrip Then
                        ElseIf MenuItemLeave.Owner IsNot Nothing Then
                            DirectCast(MenuItemLeave.Owner, ToolStripDropDown).AutoClose = True  'ContextMenuStrip or ToolStripDropDownMenu
                        End If
                        MenuItemLeave.HideDropDown()

                        ' Climbs through OwnerItem links, hiding each parent drop-down, until it
                        ' reaches a root item whose OwnerItem is Nothing. Example: leaving an item
                        ' two folders deep hides its own drop-down, then the inner folder's, then
                        ' the root folder's.
                        Dim current As ToolStripMenuItem = DirectCast(MenuItemLeave.OwnerItem, ToolStripMenuItem)
                        While current IsNot Nothing
                            If TypeOf current.Owner Is MenuStrip Then
                            Else
                                DirectCast(current.Owner, ToolStripDropDown).AutoClose = True
                            End If
                            current.HideDropDown()
                            current = DirectCast(current.OwnerItem, ToolStripMenuItem)
                        End While
                    End If

                    ' Brings the form back on top, because MenuItem_MouseDown lowered it while the
                    ' context form was shown.
                    My.Forms.FormGomi.TopMost = True
                Else
                    ' The timer was stopped at the start of the tick, so restarting it keeps the
                    ' check running while a context form is open.
                    myTimer.Start()
                End If

                ' Gives focus back to an open edit dialog after each tick.
                If frm IsNot Nothing Then
                    frm.Focus()
                End If
            Catch ex As Exception
                ShowError(MsgErrorId.err_codigo, "myTimer_Tick: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Auto-hide timer for the whole strip. InitControls makes the first wait 16 seconds. Each tick
    ''' drops the interval to 4 seconds, and the dialog helpers also set 4 seconds after they close.
    ''' </summary>
    Public Shared WithEvents myHideTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Hides the strip only when no edit, context or message dialog is open. Otherwise it keeps
    ''' ticking every 4 seconds until all of them are gone, then hides the strip and stops.
    ''' </summary>
    Private Shared Sub TimerEventHideZenvirio(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles myHideTimer.Tick
        myHideTimer.Interval = 4000

        If frm Is Nothing And frmContext Is Nothing And frmMsg Is Nothing Then
            My.Forms.FormGomi.MenuStripAccesos.Hide()
            myHideTimer.Stop()
            ' The reminder balloon appears on each hide until the user has closed it once.
            If Not My.Forms.FormGomi.BalloonTipClicked Then
                My.Forms.FormGomi.NotifyIconGomi.ShowBalloonTip(2000)
            End If
        End If
    End Sub
#End Region

#Region "Xml and menus"
    Private MyXmlDataView As DataView
    ''' <summary>
    ''' In-memory copy of datos.xml. Menu items hold references into this tree through their tags,
    ''' so every change edits the tree and then saves the whole document.
    ''' </summary>
    Private xmlTree As XDocument
    ''' <summary>
    ''' The root element. Top-level menu items correspond to its direct ITEM children.
    ''' </summary>
    Private xmlProgramas As XElement
    ''' <summary>
    ''' The last clicked item. It is shared because ThreadExecuteAcceso, running on a pool thread,
    ''' reads its tag to start the program.
    ''' </summary>
    Private Shared EventMenu As clsMyToolStripMenuItem

    ''' <summary>
    ''' Screen position of the last mouse-down, used to place the edit, message and context dialogs
    ''' next to the pointer.
    ''' </summary>
    Public CurrentMousePointer As Point

    ''' <summary>
    ''' The item that was right-clicked. The context actions (edit, new child, move, delete) act on
    ''' it, and it is the item being moved while a move is pending.
    ''' </summary>
    Public Shared MenuItemContextMenuShown As clsMyToolStripMenuItem = Nothing
    ''' <summary>
    ''' True from choosing a move action until the next menu item click; MenuItem_Click clears it on
    ''' any click.
    ''' </summary>
    Public Shared PendingClickItemDestinario As Boolean = False
    ''' <summary>
    ''' Kind of the pending move, one of the Movement values.
    ''' </summary>
    Private PendingMovement As Byte
    ''' <summary>
    ''' Fixed codes for the three moves: Encima 1, Dentro 2, Inferior 3.
    ''' </summary>
    Private Movement As New GrupoMovements(1, 2, 3)
    ''' <summary>
    ''' True only while ToolStripMenuItemNuevo_Click runs. It makes MenuItemNuevo_Click put the new
    ''' item at root level instead of under MenuItemContextMenuShown.
    ''' </summary>
    Private MenuItemNuevoEnRaíz As Boolean

    ''' <summary>
    ''' Completion flags for the pool thread that starts a program. OpenProgDoc clears both, then
    ''' waits until one of them becomes True.
    ''' </summary>
    Public Shared ThreadRunning As Boolean = False
    Public Shared ThreadError As Boolean = False

#End Region

#End Region

#End Region

#Region "Load Zenvirio"

    ''' <summary>
    ''' The order matters. The data files must exist before they are read, ProgDataSet must be
    ''' loaded before LoadXMLLanguages reads the language from it, and DataRowLanguageTexts must be
    ''' set before InitNotifyIcon reads the close text. Any exception closes the form.
    ''' </summary>
    Private Sub FormGomi_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            InitControls()

            ' Copies the seed files on a fresh install and sets FirstRun.
            FindCreateXMLDatos()

            LoadXMLDatosProgs()
            SetFormPositionXY()

            ' Default entries are added only when datos.xml has just been created, so they go into
            ' a new, empty tree.
            If FirstRun Then
                RunAtStartup(Application.ProductName, Application.ExecutablePath)
                AddDefaultsInmenu()
            End If

            LoadXMLLanguages()
            InitNotifyIcon()

            ' Below 25 items the strip is shown at once; at 25 or more, the handshake is started
            ' in the background first. DoHandShake returns True whenever the worker was started or
            ' was already busy, so Close runs only if starting it threw.
            If CurrentItems < MaxItems Then
                SetFormPositionXY()
                myHideTimer.Start()
            Else
                If DoHandShake() Then
                    SetFormPositionXY()
                    myHideTimer.Start()
                Else
                    Close()
                End If
            End If

        Catch ex As Exception
            Close()
        End Try
    End Sub
    ''' <summary>
    ''' Adds two root folders and a set of program links on first run. Each AddDefaultLink call adds
    ''' an entry only if its path names an existing file, so a folder may stay empty and keep its
    ''' gray arrow.
    ''' </summary>
    Public Sub AddDefaultsInmenu()
        Dim FolderInOffice As clsMyToolStripMenuItem = AddDefaultFolder("Office")
        AddDefaultLink(GetExcelPath(), FolderInOffice)
        AddDefaultLink(GetOutlookPath(), FolderInOffice)
        AddDefaultLink(GetPowerPointPath(), FolderInOffice)
        AddDefaultLink(GetWordPath(), FolderInOffice)

        Dim FolderInInternet As clsMyToolStripMenuItem = AddDefaultFolder("Internet")
        AddDefaultLink(GetGoogleChrome(), FolderInInternet)
        AddDefaultLink(GetFireFox(), FolderInInternet)
        AddDefaultLink(GetIExplorer(), FolderInInternet)
        AddDefaultLink(GetOpera(), FolderInInternet)
        AddDefaultLink(GetSafari(), FolderInInternet)

        AddDefaultLink(GetNotePadPath())

        ' %SystemRoot% is expanded inside AddDefaultLink before the file check.
        AddDefaultLink("%SystemRoot%\system32\calc.exe")
    End Sub
    ''' <summary>
    ''' Creates a root-level folder: an ITEM element with empty path, par and runin, appended to the
    ''' root and saved, plus a matching menu item with the gray arrow. The empty path is what marks
    ''' the entry as a folder when AddProgNode reloads it.
    ''' </summary>
    Public Function AddDefaultFolder(Folder As String) As clsMyToolStripMenuItem
        Const ItemNodeName As String = "ITEM"
        Const ItemAttribTitle As String = "title"
        Const ItemAttribPath As String = "path"
        Const ItemAttribPar As String = "par"
        Const ItemAttribRunin As String = "runin"

        Dim ns As XNamespace = ""
        Dim ItemName As XName = ns.GetName(ItemNodeName)
        Dim ItemTitle As XName = ns.GetName(ItemAttribTitle)
        Dim ItemPath As XName = ns.GetName(ItemAttribPath)
        Dim ItemPar As XName = ns.GetName(ItemAttribPar)
        Dim ItemRunin As XName = ns.GetName(ItemAttribRunin)

        ' MenuItemEditing is shared with the edit flow. Here it only serves as a working
        ' reference, and it is left pointing at the new folder.
        MenuItemEditing = New clsMyToolStripMenuItem

        MenuItemEditing.Text = Folder
        MenuItemEditing.Padding = New Padding(2, 2, 2, 2)
        MenuItemEditing.RightToLeft = Windows.Forms.RightToLeft.No
        Dim Button As New ButtonTagStructure
        Button.path = ""
        Button.runin = ""
        Button.par = ""
        MenuItemEditing.Tag = Button
        MenuItemEditing.BackColor = Color.FromName("WhiteSmoke")
        MenuItemEditing.ImageAlign = ContentAlignment.MiddleLeft
        MenuItemEditing.TextImageRelation = TextImageRelation.ImageBeforeText
        MenuItemEditing.RightToLeft = Windows.Forms.RightToLeft.No
        MenuItemEditing.Alignment = ToolStripItemAlignment.Right
        MenuItemEditing.TextAlign = ContentAlignment.MiddleLeft
        MenuItemEditing.DropDownDirection = ToolStripDropDownDirection.Left

        Dim _item As New XElement(ItemName)
        _item.Add(New XAttribute(ItemTitle, ""))
        _item.Add(New XAttribute(ItemPath, ""))
        _item.Add(New XAttribute(ItemPar, ""))
        _item.Add(New XAttribute(ItemRunin, ""))
        _item.Add("")

        With _item
            .Attribute(ItemAttribTitle).Value = MenuItemEditing.Text
            .Attribute(ItemAttribPath).Value = Button.path
            .Attribute(ItemAttribPar).Value = Button.par
            .Attribute(ItemAttribRunin).Value = Button.runin
        End With
        ' Saved immediately, so datos.xml matches the menu after each change.
        xmlProgramas.Add(_item)
        xmlTree.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\datos.xml")
        ' The tag keeps a reference to the XML element; later edits, moves and deletes use it to
        ' find the node to change.
        Button.Xelement = _item

        MenuItemEditing.Image = My.Resources.flecha_left_gray
        Button.folder = True
        ' The tag is stored again after Xelement and folder are filled in, so code that reads Tag
        ' sees both values.
        MenuItemEditing.Tag = Button

        AddHandler MenuItemEditing.MouseHover, AddressOf MenuItem_MouseHover
        AddHandler MenuItemEditing.Click, AddressOf MenuItem_Click
        AddHandler MenuItemEditing.MouseDown, AddressOf MenuItem_MouseDown

        Me.MenuStripAccesos.Items.Add(MenuItemEditing)
        SetFormPositionXY()
        ' CurrentItems counts folders as well as links.
        CurrentItems += 1
        Return MenuItemEditing
    End Function
    ''' <summary>
    ''' Adds one program link, at root level or inside OwnerItem, taking the title and working
    ''' directory from the file path. Nothing is added if the path is empty or the file does not
    ''' exist, which is how missing default programs are skipped.
    ''' </summary>
    Public Sub AddDefaultLink(Enlace As String, Optional OwnerItem As clsMyToolStripMenuItem = Nothing)
        Const ItemNodeName As String = "ITEM"
        Const ItemAttribTitle As String = "title"
        Const ItemAttribPath As String = "path"
        Const ItemAttribPar As String = "par"
        Const ItemAttribRunin As String = "runin"

        Dim applPath As String
        Dim sTitle As String
        Dim _button As ButtonTagStructure
        Dim _parentNode As XElement
        Dim _item As XElement
        Dim _itemTag As ButtonTagStructure

        Dim ns As XNamespace = ""
        Dim ItemName As XName = ns.GetName(ItemNodeName)
        Dim ItemTitle As XName = ns.GetName(ItemAttribTitle)
        Dim ItemPath As XName = ns.GetName(ItemAttribPath)
        Dim ItemPar As XName = ns.GetName(ItemAttribPar)
        Dim ItemRunin As XName = ns.GetName(ItemAttribRunin)

        applPath = ""
        sTitle = ""

        ' Only this one variable is expanded. Any other %VAR% form fails the File.Exists test and
        ' is skipped.
        If InStr(Enlace, "%SystemRoot%") > 0 Then
            Enlace = Replace(Enlace, "%SystemRoot%", Environment.ExpandEnvironmentVariables("%SystemRoot%"))
        End If

        If Enlace <> "" AndAlso System.IO.File.Exists(Enlace) Then
            ' The directory and title come from the last backslash and the last dot. Example: in
            ' C:\Tools\notes.exe the last backslash is at 9 and the dot at 15, so applPath is
            ' Mid(1, 8) = C:\Tools and the title is Mid(10, 5) = notes, upper-cased to NOTES.
            applPath = Mid(Enlace, 1, InStrRev(Enlace, "\") - 1)
            sTitle = Mid(Enlace, InStrRev(Enlace, "\") + 1, InStrRev(Enlace, ".") - InStrRev(Enlace, "\") - 1).ToUpper
            ' One executable name is given a shorter display title.
            If sTitle = "WINWORD" Then
                sTitle = "WORD"
            End If
            MenuItemEditing = New clsMyToolStripMenuItem
            MenuItemEditing.Text = sTitle
            MenuItemEditing.Padding = New Padding(2, 2, 2, 2)
            MenuItemEditing.RightToLeft = Windows.Forms.RightToLeft.No
            _button = New ButtonTagStructure
            _button.path = Enlace
            _button.runin = applPath
            _button.par = ""
            MenuItemEditing.Tag = _button
            MenuItemEditing.BackColor = Color.FromName("WhiteSmoke")
            MenuItemEditing.ImageAlign = ContentAlignment.MiddleLeft
            MenuItemEditing.TextImageRelation = TextImageRelation.ImageBeforeText
            MenuItemEditing.RightToLeft = Windows.Forms.RightToLeft.No
            MenuItemEditing.Alignment = ToolStripItemAlignment.Right
            MenuItemEditing.TextAlign = ContentAlignment.MiddleLeft
            MenuItemEditing.DropDownDirection = ToolStripDropDownDirection.Left

            _item = New XElement(ItemName)
            _item.Add(New XAttribute(ItemTitle, ""))
            _item.Add(New XAttribute(ItemPath, ""))
            _item.Add(New XAttribute(ItemPar, ""))
            _item.Add(New XAttribute(ItemRunin, ""))
            _item.Add("")
            With _item
                .Attribute(ItemAttribTitle).Value = MenuItemEditing.Text
                .Attribute(ItemAttribPath).Value = _button.path
                .Attribute(ItemAttribPar).Value = _button.par
                .Attribute(ItemAttribRunin).Value = _button.runin
            End With

            ' With no owner, the element goes under the root; otherwise it goes under the owner's
            ' own ITEM element, taken from its tag, so the XML nesting mirrors the menu nesting.
            If OwnerItem Is Nothing Then
                _parentNode = xmlProgramas
            Else
                _itemTag = OwnerItem.Tag
                _parentNode = _itemTag.Xelement
            End If
            _parentNode.Add(_item)
            xmlTree.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\datos.xml")
            _button.Xelement = _item

            ' The program's icon becomes the item image; folders use an arrow image instead.
            MenuItemEditing.Image = ExtractIconMS.GetIcon(_button.path).ToBitmap()
            _button.folder = False
            MenuItemEditing.Tag = _button

            AddHandler MenuItemEditing.MouseHover, AddressOf MenuItem_MouseHover
            AddHandler MenuItemEditing.Click, AddressOf MenuItem_Click
            AddHandler MenuItemEditing.MouseDown, AddressOf MenuItem_MouseDown

            If OwnerItem Is Nothing Then
                Me.MenuStripAccesos.Items.Add(MenuItemEditing)
            Else
                OwnerItem.DropDownItems.Add(MenuItemEditing)
                ' Opens the owner's drop-down so the new entry is visible. A folder owner switches
                ' to the green arrow because it now has children.
                OwnerItem.ShowDropDown()
                _itemTag = OwnerItem.Tag
                If _itemTag.folder Then
                    OwnerItem.Image = My.Resources.flecha_left_verde
                End If
            End If

            CurrentItems += 1
        End If
        ' Clears the shared working reference. AddDefaultFolder, by contrast, leaves it set.
        MenuItemEditing = Nothing
    End Sub

    ''' <summary>
    ''' Chooses the UI language, loads its text row and applies it to the fixed menu entries. The
    ''' stored setting is either a two-letter code or windows, which means the current culture; a
    ''' code with no row in languages.xml falls back to the en row. The resolved code is written
    ''' back to prog.xml, so windows is replaced by a concrete code. Example: with windows set, a
    ''' culture of fr and no fr row, EN is stored and the en texts are used.
    ''' </summary>
    Public Sub LoadXMLLanguages()
        Try
            Dim shortIsoLanguage As String = ""
            Dim DataRowLanguageTextsProg As DataRow = Nothing
            Dim DataRowLanguageTextsEn As DataRow = Nothing
            DataRowLanguageTexts = Nothing

            If ProgDataSet.Tables("prog").Rows(0)("Language") <> "windows" Then
                shortIsoLanguage = ProgDataSet.Tables("prog").Rows(0)("Language").ToString.ToLower
            Else
                shortIsoLanguage = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName
            End If

            LanguagesDataSet.ReadXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\languages.xml")

            ' A single pass finds both the requested row and the en row. Because of the ElseIf, a
            ' request for en matches in the first branch and the fallback stays unset, which does
            ' not matter because a match was found.
            For Each DataRowLanguageTextsProg In LanguagesDataSet.Tables("headers").Rows
                If DataRowLanguageTextsProg("TwoLetterISOLanguageName").ToString = shortIsoLanguage Then
                    DataRowLanguageTexts = DataRowLanguageTextsProg
                ElseIf DataRowLanguageTextsProg("TwoLetterISOLanguageName").ToString = "en" Then
                    DataRowLanguageTextsEn = DataRowLanguageTextsProg
                End If
            Next

            If DataRowLanguageTexts Is Nothing Then
                shortIsoLanguage = "EN"
                DataRowLanguageTexts = DataRowLanguageTextsEn
            End If

            ProgDataSet.Tables("prog").Rows(0)("Language") = shortIsoLanguage
            ProgDataSet.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml", XmlWriteMode.WriteSchema)

            ' The code picks the flag image. The text set here is then replaced by the translated
            ' TxtLanguage caption.
            ToolStripMenuItemLang.Text = shortIsoLanguage.ToUpper
            Select Case shortIsoLanguage.ToUpper
                Case "DE"
                    ToolStripMenuItemLang.Image = My.Resources.flag_de
                Case "EN"
                    ToolStripMenuItemLang.Image = My.Resources.flag_en
                Case "ES"
                    ToolStripMenuItemLang.Image = My.Resources.flag_es
                Case "NL"
                    ToolStripMenuItemLang.Image = My.Resources.flag_nl
            End Select

            ToolStripMenuItemLang.Text = DataRowLanguageTexts("TxtLanguage").ToString
            ToolStripMenuItemCerrar.Text = DataRowLanguageTexts("TxtClose").ToString
            ToolStripMenuItemOcultar.Text = DataRowLanguageTexts("TxtHide").ToString
            ToolStripMenuItemNuevo.Text = DataRowLanguageTexts("TxtNew").ToString
            ToolStripMenuItemActualizar.Text = DataRowLanguageTexts("TxtReset").ToString
            ' Every column read here must exist in the chosen row. A missing column throws, and
            ' the error is reported.
            NotifyIconGomi.BalloonTipText = DataRowLanguageTexts("MsgBalloon").ToString
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "LoadXMLLanguages: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the data folder under My Documents. datos.xml is seeded only when missing, which
    ''' marks a first run. prog.xml is seeded only when missing, so registration and language
    ''' survive restarts. languages.xml is overwritten on every start, so UI texts follow the
    ''' installed copy.
    ''' </summary>
    Private Sub FindCreateXMLDatos()
        Try
            Dim DataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If Not System.IO.Directory.Exists(DataDir & "\Zenvirio") Then
                System.IO.Directory.CreateDirectory(DataDir & "\Zenvirio")
                System.IO.File.Copy(AppDomain.CurrentDomain.BaseDirectory & "\InitDatos.xml", DataDir & "\Zenvirio\datos.xml")
                FirstRun = True
            ElseIf Not System.IO.File.Exists(DataDir & "\Zenvirio\datos.xml") Then
                System.IO.File.Copy(AppDomain.CurrentDomain.BaseDirectory & "\InitDatos.xml", DataDir & "\Zenvirio\datos.xml")
                FirstRun = True
            End If
            If Not System.IO.File.Exists(DataDir & "\Zenvirio\prog.xml") Then
                System.IO.File.Copy(AppDomain.CurrentDomain.BaseDirectory & "\InitProg.xml", DataDir & "\Zenvirio\prog.xml")
            End If
            System.IO.File.Copy(AppDomain.CurrentDomain.BaseDirectory & "\InitLanguages.xml", DataDir & "\Zenvirio\languages.xml", True)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FindCreateXMLDatos: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Starts the clicked program on a pool thread and pumps UI messages until the thread sets
    ''' ThreadRunning or ThreadError, so the UI stays responsive but the method does not return
    ''' before the outcome is known. On failure it reports the error and then opens the edit dialog
    ''' for that item.
    ''' </summary>
    Private Sub OpenProgDoc()
        ThreadRunning = False
        ThreadError = False
        ThreadPool.QueueUserWorkItem(AddressOf ThreadExecuteAcceso)
        While Not (ThreadRunning Or ThreadError)
            Application.DoEvents()
        End While
        If ThreadError Then
            ' A frm that is not Nothing keeps TimerEventHideZenvirio from hiding the strip while
            ' the error box is up; OpenFormEditar later replaces it with a fresh dialog.
            frm = New FormEditarEnlace
            ShowError(MsgErrorId.err_open_prog_doc, "", False)
            ' MenuItemModificar_Click edits MenuItemContextMenuShown, so the clicked item is put
            ' there first; menuItem1 only serves as the sender.
            MenuItemContextMenuShown = EventMenu
            MenuItemModificar_Click(menuItem1, New EventArgs)
        End If
    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread. It starts the program from the item's path, working directory
    ''' and arguments, then sets one of the two flags that OpenProgDoc waits on. Disposing the
    ''' Process object only releases the handle; the started program keeps running.
    ''' </summary>
    Public Shared Sub ThreadExecuteAcceso()
        Dim _itemTag As ButtonTagStructure

        Dim ThreadProc As New System.Diagnostics.Process
        _itemTag = EventMenu.Tag

        Try
            ThreadProc.StartInfo.FileName = _itemTag.path
            ThreadProc.StartInfo.WorkingDirectory = _itemTag.runin
            ThreadProc.StartInfo.Arguments = _itemTag.par
            ThreadProc.StartInfo.CreateNoWindow = True
            ThreadProc.Start()
            ThreadProc.Dispose()
            ThreadRunning = True
        Catch ex As Exception
            ThreadError = True
        End Try
    End Sub
    ''' <summary>
    ''' Puts the strip and the timers into their starting state before any data is loaded: a
    ''' 1-second drop-down close delay and a first auto-hide after 16 seconds.
    ''' </summary>
    Private Sub InitControls()
        Try
            MenuStripAccesos.Hide()

            Me.MenuStripAccesos.Renderer = New clsMenuRenderer()
            myTimer.Interval = 1000
            myTimer.Stop()
            myHideTimer.Interval = 16000
            myHideTimer.Stop()

            ' The handshake worker reports only its final result, which RunWorkerCompleted
            ' handles.
            BackgroundWorkerHandShake.WorkerReportsProgress = False
            BackgroundWorkerHandShake.WorkerSupportsCancellation = False
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "InitControls: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Makes the form cover the primary screen's working area and places SplitContainer1 against
    ''' the bottom-right corner, sized to the strip's width and to the total height of the root
    ''' items. The strip is hidden during the change and shown again afterwards, and the folder
    ''' arrows are refreshed. Callers use it after root-level changes so the area fits the new item
    ''' count.
    ''' </summary>
    Private Sub SetFormPositionXY()
        Dim locker As New Object
        Dim maxMenuWidth As Integer

        Try
            SyncLock locker
                MenuStripAccesos.Hide()
                Me.SuspendLayout()

                Dim r As Rectangle = Screen.PrimaryScreen.WorkingArea
                Me.Size = New Size(r.Width, r.Height)
                Me.Location = New Point(0, 0)

                ' The width follows the strip plus 2 pixels, with a minimum of 145. The height is
                ' the sum of the root items' preferred heights plus margins. Example: a working
                ' area 1040 high with five 22-pixel items gives Top = 1040 - 110 - 9 = 921 and
                ' Height = 1040 - 921 - 2 = 117.
                SplitContainer1.SplitterDistance = 1
                SplitContainer1.Width = MenuStripAccesos.Width + 2
                If SplitContainer1.Width < 145 Then SplitContainer1.Width = 145
                maxMenuWidth = Me.Width - SplitContainer1.Width - 2
                SplitContainer1.Left = maxMenuWidth
                SplitContainer1.Top = Screen.GetWorkingArea(Me).Height - MenuStripAccesos.Items.Cast(Of ToolStripItem).Sum(Function(i) i.GetPreferredSize(Size.Empty).Height) - 9
                SplitContainer1.Height = Screen.GetWorkingArea(Me).Height - SplitContainer1.Top - 2

                ' Arrows are refreshed here because this method runs after root-level changes.
                UpdateGreenGrayArrowsInRoot()

                Me.ResumeLayout(True)
                MenuStripAccesos.Show()
            End SyncLock
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "SetFormPositionXY: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Gives each root-level folder the green arrow when it has children and the gray arrow when it
    ''' is empty, then recurses into its drop-down. Items whose tag is not a ButtonTagStructure are
    ''' skipped, and links keep their program icons.
    ''' </summary>
    Private Sub UpdateGreenGrayArrowsInRoot()
        Dim buttonTag As ButtonTagStructure

        Try
            For Each menuitemfound As ToolStripMenuItem In MenuStripAccesos.Items
                If TypeOf menuitemfound.Tag Is ButtonTagStructure Then
                    buttonTag = menuitemfound.Tag

                    If menuitemfound.HasDropDownItems Then
                        If buttonTag.folder Then
                            menuitemfound.Image = My.Resources.flecha_left_verde
                        End If

                        UpdateGreenGrayArrowsInSubs(menuitemfound.DropDownItems)
                    Else
                        If buttonTag.folder Then
                            menuitemfound.Image = My.Resources.flecha_left_gray
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "UpdateGreenGrayArrowsInRoot: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same rule one level down, recursing through every nested drop-down.
    ''' </summary>
    Private Sub UpdateGreenGrayArrowsInSubs(menuitemsfound As ToolStripItemCollection)
        Dim buttonTag As ButtonTagStructure

        Try
            For Each menuitemfound As clsMyToolStripMenuItem In menuitemsfound
                If TypeOf menuitemfound.Tag Is ButtonTagStructure Then

                    buttonTag = menuitemfound.Tag

                    If menuitemfound.HasDropDownItems Then
                        If buttonTag.folder Then
                            menuitemfound.Image = My.Resources.flecha_left_verde
                        End If
                        UpdateGreenGrayArrowsInSubs(menuitemfound.DropDownItems)
                    Else
                        If buttonTag.folder Then
                            menuitemfound.Image = My.Resources.flecha_left_gray
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "UpdateGreenGrayArrowsInSubs: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
#End Region

#Region "Notify icon"
    ''' <summary>
    ''' Right-click menu of the tray icon, holding a single close entry.
    ''' </summary>
    Private NotifyContextMenu As New ContextMenu
    Friend WithEvents menuItem1 As MenuItem
    ''' <summary>
    ''' Builds the tray icon's menu and captions. It reads DataRowLanguageTexts, so LoadXMLLanguages
    ''' must have run first. A failure here closes the form.
    ''' </summary>
    Private Sub InitNotifyIcon()
        Try
            ' Add one item (an exit menu item) to the context menu.
            menuItem1 = New MenuItem()
            menuItem1.Index = 0
            menuItem1.Text = DataRowLanguageTexts("TxtClose").ToString
            AddHandler menuItem1.Click, New EventHandler(AddressOf NotifyIconCerrar_Click)
            NotifyContextMenu.MenuItems.AddRange(New MenuItem() {menuItem1})

            NotifyIconGomi.Text = "Zenvirio " & ZenvirioVersion
            NotifyIconGomi.ContextMenu = NotifyContextMenu
            NotifyIconGomi.BalloonTipTitle = "Zenvirio " & ZenvirioVersion
            NotifyIconGomi.BalloonTipIcon = ToolTipIcon.Info
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "InitNotifyIcon: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Sends the tray menu's close entry through the same confirmation as the strip's close entry.
    ''' </summary>
    Private Sub NotifyIconCerrar_Click(sender As Object, e As EventArgs)
        ToolStripMenuItemCerrar_Click(sender, e)
    End Sub
    Private Sub FormGomi_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Mono's NotifyIcon ignores the designer's container, so nothing disposes it: an icon still
        ' visible when mono ends is removed by its finalizer, which hangs or throws under a tray.
        NotifyIconGomi.Visible = False
    End Sub
    ''' <summary>
    ''' Despite the field's name, the flag is set when the balloon closes.
    ''' </summary>
    Private Sub NotifyIconGomi_BalloonTipClosed(sender As Object, e As EventArgs) Handles NotifyIconGomi.BalloonTipClosed
        BalloonTipClicked = True
    End Sub
    ''' <summary>
    ''' A tray click toggles the strip. Before either branch it stops auto-hide and calls the
    ''' drop-down close routine directly, so any open drop-down chain is closed first.
    ''' </summary>
    Private Sub NotifyIconGomi_Click(sender As Object, e As EventArgs) Handles NotifyIconGomi.Click
        ' Mono raises the click after the icon's menu, whose Close may already have ended the form.
        If IsDisposed Then Exit Sub
        myHideTimer.Stop()
        TimerEventHideDropDowns(myTimer, New EventArgs)

        If MenuStripAccesos.Visible Then
            MenuStripAccesos.Hide()
            If Not BalloonTipClicked Then
                NotifyIconGomi.ShowBalloonTip(2000)
            End If
        Else
            MenuStripAccesos.Show()
            Me.TopMost = True
            MenuStripAccesos.Focus()

            ToolStripMenuItemControl_Click(ToolStripMenuItemControl, New EventArgs)

            ' Restarts auto-hide so the strip hides again if it is left untouched.
            myHideTimer.Start()
        End If
    End Sub
#End Region

#Region "ToolStripMenuItemControl & co"
    Private Sub ToolStripMenuItemControl_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemControl.Click
    End Sub
    ''' <summary>
    ''' Opens the control menu on hover, the same way folders open.
    ''' </summary>
    Private Sub ToolStripMenuItemControl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemControl.MouseHover
        ToolStripMenuItemControl.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Sets the root flag around the call so the new item is placed at root level. The flag is
    ''' cleared on both the normal and the error path, so a later New from the context menu adds the
    ''' item under the right-clicked item.
    ''' </summary>
    Private Sub ToolStripMenuItemNuevo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemNuevo.Click
        Try
            MenuItemNuevoEnRaíz = True
            MenuItemNuevo_Click(sender, New EventArgs)
            MenuItemNuevoEnRaíz = False
        Catch ex As Exception
            MenuItemNuevoEnRaíz = False
            ShowError(MsgErrorId.err_codigo, "ToolStripMenuItemNuevo_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Hides the strip immediately and stops auto-hide, which would otherwise keep ticking with
    ''' nothing to hide.
    ''' </summary>
    Private Sub ToolStripMenuItemOcultar_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemOcultar.Click
        MenuStripAccesos.Hide()
        myHideTimer.Stop()
        If Not BalloonTipClicked Then
            NotifyIconGomi.ShowBalloonTip(2000)
        End If
    End Sub
    ''' <summary>
    ''' DefaultButton2 preselects No. The tray icon is removed before the form closes.
    ''' </summary>
    Private Sub ToolStripMenuItemCerrar_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemCerrar.Click
        If ShowMsgBox("", "MsgClose", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
            NotifyIconGomi.Visible = False
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Redoes the layout and the arrows on demand.
    ''' </summary>
    Private Sub ToolStripMenuItemActualizar_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemActualizar.Click
        SetFormPositionXY()
    End Sub
    ''' <summary>
    ''' Records the pointer so the dialogs opened by Close and New appear next to it.
    ''' </summary>
    Private Sub ToolStripMenuItemCerrar_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripMenuItemCerrar.MouseDown, ToolStripMenuItemNuevo.MouseDown
        CurrentMousePointer = Control.MousePosition
    End Sub
    ''' <summary>
    ''' Each MouseLeave records the item and starts both timers, and the matching MouseEnter
    ''' handlers stop them. A drop-down therefore stays open as long as the pointer returns to an
    ''' item within about a second.
    ''' </summary>
    Private Sub ToolStripMenuItemControl_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripMenuItemControl.MouseLeave
        MenuItemLeave = DirectCast(sender, ToolStripMenuItem)
        myTimer.Start()
        myHideTimer.Start()
    End Sub
    Private Sub ToolStripMenuItemActualizar_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripMenuItemActualizar.MouseLeave
        MenuItemLeave = DirectCast(sender, ToolStripMenuItem)
        myTimer.Start()
        myHideTimer.Start()
    End Sub
    Private Sub ToolStripMenuItemCerrar_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripMenuItemCerrar.MouseLeave
        MenuItemLeave = DirectCast(sender, ToolStripMenuItem)
        myTimer.Start()
        myHideTimer.Start()
    End Sub
    Private Sub ToolStripMenuItemNuevo_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripMenuItemNuevo.MouseLeave
        MenuItemLeave = DirectCast(sender, ToolStripMenuItem)
        myTimer.Start()
        myHideTimer.Start()
    End Sub
    Private Sub ToolStripMenuItemOcultar_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripMenuItemOcultar.MouseLeave
        MenuItemLeave = DirectCast(sender, ToolStripMenuItem)
        myTimer.Start()
        myHideTimer.Start()
    End Sub
    ''' <summary>
    ''' Entering any fixed entry cancels the closes that a previous MouseLeave had scheduled.
    ''' </summary>
    Private Sub ToolStripMenuItemActualizar_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripMenuItemActualizar.MouseEnter
        myTimer.Stop()
        myHideTimer.Stop()
    End Sub
    Private Sub ToolStripMenuItemCerrar_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripMenuItemCerrar.MouseEnter
        myTimer.Stop()
        myHideTimer.Stop()
    End Sub
    Private Sub ToolStripMenuItemNuevo_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripMenuItemNuevo.MouseEnter
        myTimer.Stop()
        myHideTimer.Stop()
    End Sub
    Private Sub ToolStripMenuItemOcultar_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripMenuItemOcultar.MouseEnter
        myTimer.Stop()
        myHideTimer.Stop()
    End Sub

    ''' <summary>
    ''' The four language entries pass upper-case codes; LoadXMLLanguages lower-cases the stored
    ''' value before matching.
    ''' </summary>
    Private Sub ToolStripMenuItemDE_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemDE.Click
        SetLanguage("DE")
    End Sub
    Private Sub ToolStripMenuItemEN_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemEN.Click
        SetLanguage("EN")
    End Sub
    Private Sub ToolStripMenuItemES_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemES.Click
        SetLanguage("ES")
    End Sub
    Private Sub ToolStripMenuItemNL_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemNL.Click
        SetLanguage("NL")
    End Sub

    ''' <summary>
    ''' Stores the chosen code in prog.xml first, because LoadXMLLanguages reads the language from
    ''' ProgDataSet. It then reloads the texts and reopens the control menu so the change is
    ''' visible.
    ''' </summary>
    Private Sub SetLanguage(Lang As String)
        Try
            ProgDataSet.Tables("prog").Rows(0)("Language") = Lang
            ProgDataSet.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml", XmlWriteMode.WriteSchema)

            LoadXMLLanguages()

            ToolStripMenuItemControl.ShowDropDown()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "SetLanguage: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
#End Region

#Region "XML read"
    ''' <summary>
    ''' Loads the settings into ProgDataSet and the menu tree from datos.xml, then rebuilds the
    ''' strip from the root. CurrentItems is reset first so it counts exactly what AddProgNode
    ''' builds. A malformed datos.xml raises XmlException, whose message is shown before the form
    ''' closes; a failure inside the tree walk closes the form with a generic error.
    ''' </summary>
    Private Sub LoadXMLDatosProgs()
        Try
            ProgDataSet.ReadXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml")
            xmlTree = XDocument.Load(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\datos.xml")

            MenuStripAccesos.RightToLeft = Windows.Forms.RightToLeft.No

            xmlProgramas = xmlTree.Root
            CurrentItems = 0

            ErrorAddProgNode = False
            AddProgNode(xmlTree.Root, Nothing)

            If ErrorAddProgNode Then
                ShowError(MsgErrorId.err_codigo, "", False)
                Close()
            End If
        Catch ex As XmlException
            ShowMsgBox("", ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Me.Close()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "LoadXMLDatosProgs: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Walks the children of inXmlNode depth first. Each ITEM element with attributes becomes a
    ''' menu item under CurrentMenuItem, or on the strip when CurrentMenuItem is Nothing, and its
    ''' own children are then walked with the new item as parent. Other elements, text, and ITEM
    ''' elements without attributes are skipped together with their subtrees. Any exception sets
    ''' ErrorAddProgNode, and the check at the top of the loop then ends the walk at every level.
    ''' </summary>
    Private Sub AddProgNode(ByRef inXmlNode As XElement, CurrentMenuItem As clsMyToolStripMenuItem)
        Dim _itemTag As ButtonTagStructure
        Dim bRunin As Boolean
        Dim _menuItem As clsMyToolStripMenuItem

        Try
            If Not inXmlNode Is Nothing Then
                For Each node As XNode In inXmlNode.Nodes
                    If ErrorAddProgNode Then Exit Try
                    Select Case node.NodeType
                        Case XmlNodeType.Element
                            Dim element As XElement = DirectCast(node, XElement)
                            Select Case element.Name.LocalName
                                Case "ITEM"
                                    If element.HasAttributes Then
                                        ' A missing title attribute throws here and ends loading
                                        ' through ErrorAddProgNode.
                                        _menuItem = New clsMyToolStripMenuItem(element.Attribute("title").Value)

                                        _menuItem.Padding = New Padding(2, 2, 2, 2)
                                        _menuItem.Alignment = ToolStripItemAlignment.Right
                                        _menuItem.TextAlign = ContentAlignment.MiddleLeft
                                        _menuItem.ImageAlign = ContentAlignment.MiddleLeft
                                        _menuItem.TextImageRelation = TextImageRelation.ImageBeforeText
                                        _menuItem.RightToLeft = Windows.Forms.RightToLeft.No
                                        _menuItem.DropDownDirection = ToolStripDropDownDirection.Left

                                        _itemTag = New ButtonTagStructure
                                        ' The tag keeps the element so that later edits and moves
                                        ' change the same node.
                                        _itemTag.Xelement = element
                                        ' A missing or empty path marks the entry as a folder with
                                        ' the gray arrow; links get their program's icon.
                                        If element.Attribute("path") = "" Or element.Attribute("path") Is Nothing Then
                                            _itemTag.path = ""
                                            _itemTag.folder = True
                                            _menuItem.Image = My.Resources.flecha_left_gray
                                            _itemTag.runin = ""
                                        Else
                                            _itemTag.path = element.Attribute("path").Value
                                            _itemTag.folder = False
                                            _menuItem.Image = ExtractIconMS.GetIcon(_itemTag.path).ToBitmap
                                            ' When runin is absent or empty, the working directory
                                            ' is taken from the path. Examples: C:\Tools\notes.exe
                                            ' gives C:\Tools, /usr/bin/tool gives /usr/bin, and a
                                            ' bare file name gives an empty directory.
                                            If _itemTag.path <> "" Then
                                                bRunin = False
                                                If element.Attribute("runin") Is Nothing Then
                                                    bRunin = True
                                                ElseIf element.Attribute("runin").Value = "" Then
                                                    bRunin = True
                                                End If

                                                If bRunin Then
                                                    If InStrRev(_itemTag.path, "\") > 0 Then
                                                        _itemTag.runin = Mid(_itemTag.path, 1, InStrRev(_itemTag.path, "\") - 1)
                                                    ElseIf InStrRev(_itemTag.path, "/") > 0 Then
                                                        _itemTag.runin = Mid(_itemTag.path, 1, InStrRev(_itemTag.path, "/") - 1)
                                                    Else
                                                        _itemTag.runin = ""
                                                    End If
                                                Else
                                                    _itemTag.runin = element.Attribute("runin").Value
                                                End If
                                            Else
                                                _itemTag.runin = ""
                                            End If
                                        End If

                                        ' Arguments default to empty when the attribute is
                                        ' missing.
                                        If element.Attribute("par") Is Nothing Then
                                            _itemTag.par = ""
                                        Else
                                            _itemTag.par = element.Attribute("par").Value
                                        End If
                                        _menuItem.Tag = _itemTag
                                        AddHandler _menuItem.MouseHover, AddressOf MenuItem_MouseHover
                                        AddHandler _menuItem.Click, AddressOf MenuItem_Click
                                        AddHandler _menuItem.MouseDown, AddressOf MenuItem_MouseDown

                                        If CurrentMenuItem Is Nothing Then
                                            Me.MenuStripAccesos.Items.Add(_menuItem)
                                        Else
                                            ' Nested items also give their parent's drop-down the
                                            ' custom renderer.
                                            CurrentMenuItem.DropDownItems.Add(_menuItem)
                                            CurrentMenuItem.DropDown.Renderer = New clsMenuRenderer()
                                        End If
                                        ' Counts every item built, folders included, at all
                                        ' depths.
                                        CurrentItems += 1

                                        AddProgNode(element, _menuItem)
                                    End If

                                Case Else

                            End Select
                        Case XmlNodeType.Attribute
                        Case XmlNodeType.Text
                    End Select
                Next
            End If
        Catch ex As Exception
            ErrorAddProgNode = True
        End Try
    End Sub
#End Region

#Region "Menus"

#Region "Dragon drop menu item"


    ''' <summary>
    ''' Opens the hovered item's drop-down, which shows children for a folder, then focuses the
    ''' form.
    ''' </summary>
    Public Sub MenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim menuItem As clsMyToolStripMenuItem

            menuItem = DirectCast(sender, clsMyToolStripMenuItem)
            menuItem.ShowDropDown()
            Me.Focus()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "MenuItem_MouseHover: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Every mouse-down records the pointer for dialog placement. A right click makes the item the
    ''' context target, keeps its drop-down path open, and shows FormContextMenu up and to the left
    ''' of the pointer, clamped at the screen's top-left. Example: a pointer at (300, 100) and a 200
    ''' by 150 form give the position (100, 0).
    ''' </summary>
    Public Sub MenuItem_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            CurrentMousePointer = Control.MousePosition
            If e.Button = MouseButtons.Right Then
                MenuItemContextMenuShown = DirectCast(sender, clsMyToolStripMenuItem)

                ' Keeps the item's chain of drop-downs open while the context form is shown.
                Dim current As ToolStripItem = MenuItemContextMenuShown
                While current IsNot Nothing
                    If TypeOf current.Owner Is ToolStripDropDown Then
                        DirectCast(current.Owner, ToolStripDropDown).AutoClose = False
                    End If
                    current = current.OwnerItem
                End While

                frmContext = New FormContextMenu
                frmContext.Location = New Point(Math.Max(0, CurrentMousePointer.X - frmContext.Width), Math.Max(0, CurrentMousePointer.Y - frmContext.Height))
                ' The strip drops TopMost so the context form stays above it;
                ' TimerEventHideDropDowns restores TopMost later.
                Me.TopMost = False
                frmContext.TopMost = True
                frmContext.Show()
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "MenuItem_MouseDown: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Has two modes. With a move pending, it completes the move: the moving item is the one last
    ''' right-clicked and the clicked item is the destination, and clicking the moving item itself
    ''' only cancels. Without a pending move, it starts the item's program when the item has a path.
    ''' Any click ends a pending move.
    ''' </summary>
    Public Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menuItem As clsMyToolStripMenuItem
        Dim _thisNodeTag As ButtonTagStructure
        Dim _itemDestinoNode As XElement
        Dim _movingNode As XElement
        Dim _itemTag As ButtonTagStructure
        Dim _parent As clsMyToolStripMenuItem
        Try
            menuItem = DirectCast(sender, clsMyToolStripMenuItem)
            EventMenu = DirectCast(sender, clsMyToolStripMenuItem)
            If PendingClickItemDestinario And Not IsNothing(MenuItemContextMenuShown) Then
                If EventMenu IsNot MenuItemContextMenuShown Then
                    _itemTag = MenuItemContextMenuShown.Tag
                    _movingNode = _itemTag.Xelement
                    ' The XML node is detached first and reinserted next to or inside the target's
                    ' node below, keeping datos.xml in the same order as the menu.
                    If _movingNode.Parent IsNot Nothing Then
                        _movingNode.Remove()
                    End If

                    _itemTag = menuItem.Tag
                    _itemDestinoNode = _itemTag.Xelement

                    ' The moving item is removed before IndexOf(EventMenu) is taken, so when both
                    ' share a collection the index reflects the removal. Example: with items A, B,
                    ' C and C moved Encima A at root, removal leaves A, B; IndexOf(A) + 1 = 1
                    ' gives A, C, B.
                    Select Case PendingMovement
                        ' For Encima, root level inserts after the target (index + 1,
                        ' AddAfterSelf), while inside a drop-down it inserts before it (index,
                        ' AddBeforeSelf). Inferior is the mirror image. In each case the XML side
                        ' goes in the same direction as the menu side.
                        Case Movement.Encima
                            If menuItem.OwnerItem Is Nothing Then
                                If MenuItemContextMenuShown.OwnerItem Is Nothing Then
                                    Me.MenuStripAccesos.Items.Remove(MenuItemContextMenuShown)
                                Else
                                    MenuItemContextMenuShown.GetCurrentParent.Items.Remove(MenuItemContextMenuShown)
                                End If

                                Me.MenuStripAccesos.Items.Insert(Me.MenuStripAccesos.Items.IndexOf(EventMenu) + 1, MenuItemContextMenuShown)

                                _itemDestinoNode.AddAfterSelf(_movingNode)
                            Else
                                If MenuItemContextMenuShown.OwnerItem Is Nothing Then
                                    Me.MenuStripAccesos.Items.Remove(MenuItemContextMenuShown)
                                Else
                                    MenuItemContextMenuShown.GetCurrentParent.Items.Remove(MenuItemContextMenuShown)
                                End If

                                menuItem.GetCurrentParent.Items.Insert(menuItem.GetCurrentParent.Items.IndexOf(EventMenu), MenuItemContextMenuShown)
                                _itemDestinoNode.AddBeforeSelf(_movingNode)
                            End If
                        Case Movement.Inferior
                            If menuItem.OwnerItem Is Nothing Then
                                If MenuItemContextMenuShown.OwnerItem Is Nothing Then
                                    Me.MenuStripAccesos.Items.Remove(MenuItemContextMenuShown)
                                Else
                                    MenuItemContextMenuShown.GetCurrentParent.Items.Remove(MenuItemContextMenuShown)
                                End If

                                Me.MenuStripAccesos.Items.Insert(Me.MenuStripAccesos.Items.IndexOf(EventMenu), MenuItemContextMenuShown)
                                _itemDestinoNode.AddBeforeSelf(_movingNode)
                            Else
                                If MenuItemContextMenuShown.OwnerItem Is Nothing Then
                                    Me.MenuStripAccesos.Items.Remove(MenuItemContextMenuShown)
                                Else
                                    MenuItemContextMenuShown.GetCurrentParent.Items.Remove(MenuItemContextMenuShown)
                                End If

                                menuItem.GetCurrentParent.Items.Insert(menuItem.GetCurrentParent.Items.IndexOf(EventMenu) + 1, MenuItemContextMenuShown)
                                _itemDestinoNode.AddAfterSelf(_movingNode)
                            End If
                        ' Dentro makes the moving item the first child of the target, in both the
                        ' drop-down and the XML.
                        Case Movement.Dentro
                            menuItem.DropDownItems.Insert(0, MenuItemContextMenuShown)
                            _itemDestinoNode.AddFirst(_movingNode)
                    End Select

                    ' Saved once after the move. SetFormPositionXY then resizes for the changed
                    ' root count and refreshes the arrows.
                    xmlTree.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\datos.xml")

                    PendingClickItemDestinario = False

                    SetFormPositionXY()

                    ' Reopens the target's parent drop-down so the result of a move inside a
                    ' folder stays visible.
                    If Not menuItem.OwnerItem Is Nothing Then
                        _parent = menuItem.OwnerItem
                        _parent.ShowDropDown()
                    End If

                Else
                    PendingClickItemDestinario = False
                End If
            Else
                PendingClickItemDestinario = False

                ' Folders have an empty path, so clicking one launches nothing.
                _thisNodeTag = DirectCast(menuItem.Tag, ButtonTagStructure)
                If _thisNodeTag.path <> "" Then
                    OpenProgDoc()
                End If
            End If
            menuItem = Nothing
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "MenuItem_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub

    ''' <summary>
    ''' The three move actions only arm a move and record its kind; the next click on another menu
    ''' item carries it out in MenuItem_Click.
    ''' </summary>
    Public Sub MenuItemMoverEncimaDe_Click(sender As Object, e As EventArgs)
        PendingClickItemDestinario = True
        PendingMovement = Movement.Encima
    End Sub
    Public Sub MenuItemMoverA_Click(sender As Object, e As EventArgs)
        PendingClickItemDestinario = True
        PendingMovement = Movement.Dentro
    End Sub
    Public Sub MenuItemMoverInferiorDe_Click(sender As Object, e As EventArgs)
        PendingClickItemDestinario = True
        PendingMovement = Movement.Inferior
    End Sub

#End Region

    ''' <summary>
    ''' Edits the right-clicked item through the dialog. Afterwards, the item's text and tag are
    ''' copied back into its XML element. path, par and runin are written only if the element
    ''' already has those attributes, while title is expected to exist. Only root items affect the
    ''' layout, so only they trigger SetFormPositionXY. myTimer is restarted at the end so the open
    ''' drop-downs can close again.
    ''' </summary>
    Public Sub MenuItemModificar_Click(sender As Object, e As EventArgs)
        Dim _itemTag As ButtonTagStructure
        Dim _itemXmlNode As XElement

        Try
            MenuItemEditing = MenuItemContextMenuShown
            ' CrearNuevo is set before the dialog opens: False here, True in MenuItemNuevo_Click.
            CrearNuevo = False
            OpenFormEditar(False)
            If Not CancelEditing Then
                If Not xmlTree Is Nothing Then
                    _itemTag = DirectCast(MenuItemEditing.Tag, ButtonTagStructure)
                    _itemXmlNode = _itemTag.Xelement
                    With _itemXmlNode
                        .Attribute("title").Value = MenuItemEditing.Text
                        If Not .Attribute("path") Is Nothing Then .Attribute("path").Value = _itemTag.path
                        If Not .Attribute("par") Is Nothing Then .Attribute("par").Value = _itemTag.par
                        If Not .Attribute("runin") Is Nothing Then .Attribute("runin").Value = _itemTag.runin
                    End With
                    xmlTree.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\datos.xml")
                    If MenuItemEditing.OwnerItem Is Nothing Then SetFormPositionXY()
                End If
            End If
            frm = Nothing
            myTimer.Start()
        Catch ex As Exception
            frm = Nothing
            ShowError(MsgErrorId.err_codigo, "MenuItemModificar_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the edit dialog modally with both timers paused. The dialog goes left of and above the
    ''' pointer where it fits. Example: a pointer at (500, 80) and a 300 by 200 dialog give Left
    ''' 200, and since 80 is not more than 200, Top stays 80. If the pointer is closer to the left
    ''' edge than the dialog's width, Left keeps the dialog's default.
    ''' </summary>
    Public Sub OpenFormEditar(NewElement As Boolean)
        myHideTimer.Stop()
        myTimer.Stop()

        frm = New FormEditarEnlace

        ' frm_Activated puts focus in the name box on the first activation only.
        AddHandler frm.Activated, AddressOf frm_Activated

        If (CurrentMousePointer.X - frm.Width) > 0 Then
            frm.Left = CurrentMousePointer.X - frm.Width
        End If
        If (CurrentMousePointer.Y > frm.Height) Then
            frm.Top = CurrentMousePointer.Y - frm.Height
        Else
            frm.Top = CurrentMousePointer.Y
        End If


        frm.TopMost = True

        ' The confirm button reads New or Change depending on the caller. Labels and the help
        ' image follow the current language, and a language outside the four listed keeps the
        ' dialog's own image.
        If NewElement Then
            frm.ButtonCerrar.Text = DataRowLanguageTexts("TxtNew").ToString.ToUpper
        Else
            frm.ButtonCerrar.Text = DataRowLanguageTexts("TxtChange").ToString.ToUpper
        End If

        frm.LabelNecesario.Text = "*) " & DataRowLanguageTexts("TxtNeeded").ToString
        frm.LabelNombre.Text = DataRowLanguageTexts("TxtTitle").ToString & " *)"
        frm.LabelEnlace.Text = DataRowLanguageTexts("TxtPath").ToString
        frm.LabelDir.Text = DataRowLanguageTexts("TxtWPth").ToString
        frm.LabelPar.Text = DataRowLanguageTexts("TxtPars").ToString
        frm.ButtonAceptar.Text = DataRowLanguageTexts("TxtOK").ToString.ToUpper
        Select Case DataRowLanguageTexts("TwoLetterISOLanguageName").ToString
            Case "de"
                frm.PictureBox1.Image = My.Resources.help_de
            Case "en"
                frm.PictureBox1.Image = My.Resources.help_en
            Case "es"
                frm.PictureBox1.Image = My.Resources.help_es
            Case "nl"
                frm.PictureBox1.Image = My.Resources.help_nl
        End Select

        frm.ShowDialog(Me)

        ' Cleared once the modal dialog returns, so the timers see no open editor; auto-hide then
        ' resumes with the short 4-second delay.
        frm = Nothing

        myHideTimer.Interval = 4000
        myHideTimer.Start()
    End Sub

    ''' <summary>
    ''' Adds a link or folder through the edit dialog: at root level when MenuItemNuevoEnRaíz is
    ''' set, otherwise inside the right-clicked item. On confirm it builds a matching ITEM element,
    ''' appends it under the parent's node, saves, and then adds the menu item; an empty path makes
    ''' it a folder. Cancel discards the working item.
    ''' </summary>
    Public Sub MenuItemNuevo_Click(sender As Object, e As EventArgs)
        Dim _itemTag As ButtonTagStructure
        Dim _parentTag As ButtonTagStructure
        Dim _itemRootXmlNode As XElement
        Dim _newXmlItem As XElement

        Try
            ' VB binds And tighter than Or, so this reads (PaymentRequired And Not Paid) Or
            ' (CurrentItems > MaxItems And Not Paid). While unpaid, either PaymentRequired or more
            ' than 25 items starts payment instead of adding. Example: 26 items with Paid False
            ' gives True.
            If PaymentRequired And Not Paid Or CurrentItems > MaxItems And Not Paid Then
                PaymentRequired = True
                StartPayment()
            Else

                ' The working item starts with an empty tag; the dialog fills in text, path, par
                ' and runin through MenuItemEditing.
                MenuItemEditing = New clsMyToolStripMenuItem
                MenuItemEditing.Padding = New Padding(2, 2, 2, 2)
                MenuItemEditing.RightToLeft = Windows.Forms.RightToLeft.No
                _itemTag = New ButtonTagStructure
                _itemTag.path = ""
                _itemTag.par = ""
                MenuItemEditing.Tag = _itemTag

                CrearNuevo = True
                OpenFormEditar(True)
                If Not CancelEditing Then
                    _itemTag = DirectCast(MenuItemEditing.Tag, ButtonTagStructure)

                    MenuItemEditing.BackColor = Color.FromName("WhiteSmoke")
                    MenuItemEditing.ImageAlign = ContentAlignment.MiddleLeft
                    MenuItemEditing.TextImageRelation = TextImageRelation.ImageBeforeText
                    MenuItemEditing.RightToLeft = Windows.Forms.RightToLeft.No
                    MenuItemEditing.Alignment = ToolStripItemAlignment.Right
                    MenuItemEditing.TextAlign = ContentAlignment.MiddleLeft
                    MenuItemEditing.DropDownDirection = ToolStripDropDownDirection.Left

                    Dim ns As XNamespace = ""
                    Dim ItemName As XName = ns.GetName("ITEM")
                    Dim ItemTitle As XName = ns.GetName("title")
                    Dim ItemPath As XName = ns.GetName("path")
                    Dim ItemPar As XName = ns.GetName("par")
                    Dim ItemRunin As XName = ns.GetName("runin")

                    _newXmlItem = New XElement(ItemName)
                    _newXmlItem.Add(New XAttribute(ItemTitle, ""))
                    _newXmlItem.Add(New XAttribute(ItemPath, ""))
                    _newXmlItem.Add(New XAttribute(ItemPar, ""))
                    _newXmlItem.Add(New XAttribute(ItemRunin, ""))
                    _newXmlItem.Add("")
                    With _newXmlItem
                        .Attribute("title").Value = MenuItemEditing.Text
                        .Attribute("path").Value = _itemTag.path
                        .Attribute("par").Value = _itemTag.par
                        .Attribute("runin").Value = _itemTag.runin
                    End With

                    ' The parent node comes from the same source as the parent menu item below, so
                    ' the XML and menu nesting stay in step.
                    If MenuItemNuevoEnRaíz Then
                        _itemRootXmlNode = xmlProgramas
                    Else
                        _parentTag = MenuItemContextMenuShown.Tag
                        _itemRootXmlNode = _parentTag.Xelement
                    End If

                    _itemRootXmlNode.Add(_newXmlItem)

                    xmlTree.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\datos.xml")

                    _itemTag.Xelement = _newXmlItem

                    If _itemTag.path = "" Or _itemTag.path Is Nothing Then
                        MenuItemEditing.Image = My.Resources.flecha_left_gray
                        _itemTag.folder = True
                    Else
                        MenuItemEditing.Image = ExtractIconMS.GetIcon(_itemTag.path).ToBitmap()
                        _itemTag.folder = False
                    End If
                    MenuItemEditing.Tag = _itemTag

                    AddHandler MenuItemEditing.MouseHover, AddressOf MenuItem_MouseHover
                    AddHandler MenuItemEditing.Click, AddressOf MenuItem_Click
                    AddHandler MenuItemEditing.MouseDown, AddressOf MenuItem_MouseDown

                    If MenuItemNuevoEnRaíz Then
                        Me.MenuStripAccesos.Items.Add(MenuItemEditing)
                        SetFormPositionXY()
                    Else
                        MenuItemContextMenuShown.DropDownItems.Add(MenuItemEditing)
                        MenuItemContextMenuShown.ShowDropDown()
                        _parentTag = MenuItemContextMenuShown.Tag
                        ' A folder parent now has a child, so its arrow turns green.
                        If _parentTag.folder Then
                            MenuItemContextMenuShown.Image = My.Resources.flecha_left_verde
                        End If
                    End If
                    CurrentItems += 1

                    ' The item that takes the count past 25 is still added; it only sets
                    ' PaymentRequired, so the next attempt goes to payment. Example: adding at 25
                    ' makes 26, which is above 25.
                    If Not Paid Then
                        If CurrentItems > MaxItems Then
                            PaymentRequired = True
                        End If
                    End If

                Else
                    MenuItemEditing = Nothing
                End If
            End If
            frm = Nothing
        Catch ex As Exception
            frm = Nothing
            ShowError(MsgErrorId.err_codigo, "MenuItemNuevo_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Moves the right-clicked item, with its children, to the end of the root level in both trees,
    ''' saves, and redoes the layout because the root count changed.
    ''' </summary>
    Public Sub MenuItemMoverARaiz_Click(sender As Object, e As EventArgs)
        Dim _itemTag As ButtonTagStructure
        Dim _itemNode As XElement

        Try
            _itemTag = MenuItemContextMenuShown.Tag
            _itemNode = _itemTag.Xelement
            _itemNode.Remove()
            xmlProgramas.Add(_itemNode)
            xmlTree.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\datos.xml")

            ' Only a nested item has to be taken out of its current drop-down before it is added
            ' to the strip.
            If MenuItemContextMenuShown.OwnerItem IsNot Nothing Then
                MenuItemContextMenuShown.GetCurrentParent.Items.Remove(MenuItemContextMenuShown)
            End If
            MenuStripAccesos.Items.Add(MenuItemContextMenuShown)

            ' Force repaint
            SetFormPositionXY()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "MenuItemMoverARaiz_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the right-clicked item after confirmation. Removing its XML element also removes
    ''' every ITEM nested beneath it. The timers are paused during the question and restarted at the
    ''' end, whichever answer was given.
    ''' </summary>
    Public Sub MenuItemEliminar_Click(sender As Object, e As EventArgs)
        Dim _parentMenu As clsMyToolStripMenuItem
        Dim _itemTag As ButtonTagStructure
        Try
            myHideTimer.Stop()
            myTimer.Stop()

            MenuItemEditing = MenuItemContextMenuShown
            ' The item's text and a blank line are placed before the translated TxtDel question.
            If ShowMsgBox(MenuItemEditing.Text & vbNewLine & vbNewLine, "TxtDel", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then

                _itemTag = MenuItemEditing.Tag
                _itemTag.Xelement.Remove()
                xmlTree.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\datos.xml")

                If MenuItemEditing.OwnerItem Is Nothing Then
                    MenuStripAccesos.Items.Remove(MenuItemEditing)
                    SetFormPositionXY()
                Else
                    _parentMenu = MenuItemEditing.OwnerItem
                    With _parentMenu
                        .DropDownItems.Remove(MenuItemEditing)

                        _itemTag = .Tag
                        ' A folder left without children goes back to the gray arrow, and the
                        ' parent drop-down is reopened to show the result.
                        If _itemTag.folder Then
                            If Not .HasDropDownItems Then
                                .Image = My.Resources.flecha_left_gray
                            End If
                        End If
                    End With
                    _parentMenu.ShowDropDown()
                End If
            End If
            myHideTimer.Start()
            myTimer.Start()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "MenuItemEliminar_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub

#End Region

#Region "BackgroundWorkerHandShake (another thread)"
    ''' <summary>
    ''' Runs HandShake on a worker thread. Any exception maps to prog_error, so RunWorkerCompleted
    ''' always receives a HandshakeResult.
    ''' </summary>
    Private Sub BackgroundWorkerHandShake_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerHandShake.DoWork
        Try
            e.Result = HandShake()
        Catch ex As Exception
            ShowError(10, "BackgroundWorkerHandShake_DoWork: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False)
            e.Result = HandshakeResult.prog_error
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the UI thread and acts on the handshake result; cancellation and worker errors count
    ''' as prog_error. go_live lifts the payment requirement. payment_Required offers the payment
    ''' page and closes the app if accepted, or sets PaymentRequired if refused. web_error treats
    ''' the program as paid. Unauthorized results and program errors show numbered errors, and
    ''' results not listed do nothing.
    ''' </summary>
    Private Sub BackgroundWorkerHandShake_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerHandShake.RunWorkerCompleted
        Dim _shResult As HandshakeResult
        Try
            If e.Cancelled Then
                _shResult = HandshakeResult.prog_error
            ElseIf Not (e.Error Is Nothing) Then
                _shResult = HandshakeResult.prog_error
            Else
                _shResult = e.Result
            End If

            Select Case _shResult
                Case HandshakeResult.registration_Required
                    StartRegistration()
                Case HandshakeResult.close_application
                    Me.Close()
                Case HandshakeResult.go_live
                    PaymentRequired = False
                Case HandshakeResult.payment_Required
                    If ShowMsgBox("", "MsgBox10", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' Opens the payment page in the default browser with the stored
                        ' credentials and language, waits two seconds, then closes the app.
                        Process.Start(UrlRoot & "/Payment.aspx?email=" & Email & "&progcode=" & ProgCode & "&lang=" & ProgDataSet.Tables("prog").Rows(0)("Language").ToString)
                        Thread.Sleep(2000)
                        Me.Close()
                    Else
                        PaymentRequired = True
                    End If
                Case HandshakeResult.prog_error
                    ShowError(10, "", True)
                Case HandshakeResult.web_error
                    Paid = True
                    PaymentRequired = False
                Case HandshakeResult.access_unauthorized
                    ShowError(13, "", True)
                Case Else
            End Select

        Catch ex As Exception
            ShowError(10, "BackgroundWorkerHandShake_RunWorkerCompleted: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the handshake without waiting for it; the result arrives later in RunWorkerCompleted.
    ''' Returns True unless starting the worker throws. DoWork does not read the argument passed
    ''' here.
    ''' </summary>
    Private Function DoHandShake() As Boolean
        Dim _argument As HandshakeResult
        Try
            If Not BackgroundWorkerHandShake.IsBusy Then
                BackgroundWorkerHandShake.RunWorkerAsync(_argument)
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reloads prog.xml from disk, after clearing its data and schema, to get the current key and
    ''' email. Missing credentials clear both fields and return registration_Required. Otherwise the
    ''' server check decides: authorized and paid gives go_live, authorized but unpaid gives
    ''' payment_Required, and a key changed by the server is saved. Unauthorized erases the stored
    ''' credentials so the next start asks again; any other check result is returned unchanged.
    ''' </summary>
    Private Function HandShake() As HandshakeResult
        Dim _myResult As HandshakeResult
        Dim _progCode As String = ""
        Try
            ProgDataSet.Clear()
            ProgDataSet.Reset()
            ProgDataSet.ReadXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml")

            If ProgDataSet.Tables("prog").Rows(0)("key").ToString = "" Or ProgDataSet.Tables("prog").Rows(0)("email") = "" Then
                ProgDataSet.Tables("prog").Rows(0)("key") = ""
                ProgDataSet.Tables("prog").Rows(0)("email") = ""
                ProgDataSet.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml", XmlWriteMode.WriteSchema)
                Return HandshakeResult.registration_Required
            Else
                Email = ProgDataSet.Tables("prog").Rows(0)("email").ToString
                ProgCode = ProgDataSet.Tables("prog").Rows(0)("key").ToString
                ' _progCode starts equal to the stored key, so any difference afterwards can only
                ' come from the server's reply. Passing the shared Paid ByRef lets CheckProgInfo
                ' set it directly.
                _progCode = ProgCode
                _myResult = CheckProgInfo(Email, ProgCode, Paid, _progCode)
                If _myResult = HandshakeResult.access_authorized Then
                    If ProgCode <> _progCode Then
                        ProgDataSet.Tables("prog").Rows(0)("key") = _progCode
                        ProgDataSet.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml", XmlWriteMode.WriteSchema)
                    End If

                    If Paid Then
                        Return HandshakeResult.go_live
                    Else
                        Return HandshakeResult.payment_Required
                    End If
                ElseIf _myResult = HandshakeResult.access_unauthorized Then
                    ProgDataSet.Tables("prog").Rows(0)("key") = ""
                    ProgDataSet.Tables("prog").Rows(0)("email") = ""
                    ProgDataSet.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml", XmlWriteMode.WriteSchema)
                End If
            End If

            Return _myResult
        Catch ex As Exception
            Return HandshakeResult.prog_error
        End Try
    End Function
    ''' <summary>
    ''' Queries the check page and classifies the reply by searching the body for fixed marker
    ''' strings: one maps to access_authorized, another to access_unauthorized, and anything else to
    ''' web_error. Paid and newprogcode are written only on authorization. Non-OK replies and a
    ''' WebException also give web_error; other exceptions propagate to HandShake, which returns
    ''' prog_error.
    ''' </summary>
    Private Function CheckProgInfo(email As String, progcode As String, ByRef Paid As Boolean, ByRef newprogcode As String) As HandshakeResult
        Dim _result As String
        Dim _myResult As HandshakeResult

        Try
            _result = ""
            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(New Uri(UrlRoot & "/Check.aspx?email=" & email & "&progcode=" & progcode)), HttpWebRequest)
            Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

            If Not response Is Nothing Then
                If response.StatusCode = HttpStatusCode.OK Then
                    Dim receiveStream As IO.Stream = response.GetResponseStream()
                    Using readStream As New IO.StreamReader(receiveStream)
                        _result = readStream.ReadToEnd
                        If InStr(_result, "#*u43dfjh7w4iu575nv*#") > 0 Then         'this card is authorized
                            _myResult = HandshakeResult.access_authorized
                            Paid = (InStr(_result, "#*90th866756n9756593267*#") > 0)
                            If InStr(_result, "#*8942y4g3r26jjgasr4342*#") > 0 Then  'contains a new progcode
                                ' The offset skips the marker and the asterisk that follows it,
                                ' and the new code is the text up to the next *#. When the marker
                                ' is absent, newprogcode keeps the value the caller passed in.
                                _result = Mid(_result, InStr(_result, "#*8942y4g3r26jjgasr4342*#*") + 26)
                                newprogcode = Mid(_result, 1, InStr(_result, "*#") - 1)
                            End If
                        ElseIf InStr(_result, "#*45jg8gg87663hgj6g*#") > 0 Then      'this card is unauthorized
                            _myResult = HandshakeResult.access_unauthorized
                        Else                                                        'web not responding
                            _myResult = HandshakeResult.web_error
                        End If
                    End Using
                Else
                    _myResult = HandshakeResult.web_error
                End If
                response.Close()
            Else
                _myResult = HandshakeResult.web_error
            End If

            Return _myResult
        Catch ex As WebException
            Dim sb As New StringBuilder
            Dim _response = DirectCast(ex.Response, HttpWebResponse)

            If (ex.Status = WebExceptionStatus.ProtocolError) Then
                sb.AppendLine(String.Format("Status Code : {0}", _response.StatusCode))
                sb.AppendLine(String.Format("Status Description : {0}", _response.StatusDescription))
            End If

            If ex.Status = WebExceptionStatus.ConnectFailure Or ex.Status = WebExceptionStatus.Timeout Then
                Return HandshakeResult.web_error
            Else
                Return HandshakeResult.web_error
            End If
        End Try
    End Function
    ''' <summary>
    ''' Registers the email and code with the save page, sending the email as both the old and the
    ''' new address. Only the success marker gives access_authorized; any other reply or status
    ''' gives web_error, and any exception gives prog_error.
    ''' </summary>
    Private Function SaveProgInfo(email As String, progcode As String) As HandshakeResult
        Dim _result As String
        Dim _myResult As HandshakeResult

        Try
            _result = ""
            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(New Uri(UrlRoot & "/Save.aspx?email=" & email & "&emailnew=" & email & "&progcode=" & progcode)), HttpWebRequest)
            Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

            If Not response Is Nothing Then
                If response.StatusCode = HttpStatusCode.OK Then
                    Dim receiveStream As IO.Stream = response.GetResponseStream()
                    Using readStream As New IO.StreamReader(receiveStream)
                        _result = readStream.ReadToEnd
                        If InStr(_result, "#*u43dfjh7w4iu575nv*#") > 0 Then
                            _myResult = HandshakeResult.access_authorized
                        Else
                            _myResult = HandshakeResult.web_error
                        End If
                    End Using
                Else
                    _myResult = HandshakeResult.web_error
                End If
                response.Close()
            Else
                _myResult = HandshakeResult.web_error
            End If

            Return _myResult
        Catch ex As Exception
            Return HandshakeResult.prog_error
        End Try
    End Function
    ''' <summary>
    ''' Called when adding is blocked. Without stored credentials it clears them and starts
    ''' registration; with them it offers the payment page and closes the app if accepted. A refusal
    ''' changes nothing, so PaymentRequired stays set and the next add asks again.
    ''' </summary>
    Private Sub StartPayment()
        If ProgDataSet.Tables("prog").Rows(0)("key").ToString = "" Or ProgDataSet.Tables("prog").Rows(0)("email") = "" Then
            ProgDataSet.Tables("prog").Rows(0)("key") = ""
            ProgDataSet.Tables("prog").Rows(0)("email") = ""
            ProgDataSet.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml", XmlWriteMode.WriteSchema)
            StartRegistration()
        Else
            If ShowMsgBox("", "MsgBox10", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Process.Start(UrlRoot & "/Payment.aspx?email=" & Email & "&progcode=" & ProgCode & "&lang=" & ProgDataSet.Tables("prog").Rows(0)("Language").ToString)
                Thread.Sleep(2000)
                Me.Close()
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Registration flow, run on the UI thread. Steps: confirm, ask for an email and validate it,
    ''' send it to the server, ask for the code, verify the code, store it through SaveProgInfo,
    ''' save key and email to prog.xml, open the payment page, then close. A refused prompt or a
    ''' failed server step sets PaymentRequired so the next add restarts the flow; an empty code or
    ''' an invalid email shows error 12.
    ''' </summary>
    Private Sub StartRegistration()
        ' This local hides the shared ProgCode; the shared field is set through FormGomi.ProgCode
        ' once the server accepts the code.
        Dim ProgCode As String
        Try
            If ShowMsgBox("", "MsgBox10", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                'if agree to get progcode then we have to get his Email
                Email = ShowInputBox(DataRowLanguageTexts("InpEmail").ToString, "Zenvirio", "")

                If EmailOkay(Email) Then
                    Dim _result As String = ""
                    'send the email to my server to send back the progcode
                    Dim request As HttpWebRequest = DirectCast(WebRequest.Create(New Uri(UrlRoot & "/MC.aspx?email=" & Email & "&lang=" & ProgDataSet.Tables("prog").Rows(0)("Language").ToString)), HttpWebRequest)
                    Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

                    If Not response Is Nothing Then
                        If response.StatusCode = HttpStatusCode.OK Then
                            Dim receiveStream As System.IO.Stream = response.GetResponseStream()
                            Using readStream As New System.IO.StreamReader(receiveStream)
                                _result = readStream.ReadToEnd
                                readStream.Close()
                                If InStr(_result, "#*u43dfjh7w4iu575nv*#") > 0 Then
                                    ProgCode = ShowInputBox(DataRowLanguageTexts("InpCode").ToString, "Zenvirio", "")

                                    If ProgCode <> "" Then
                                        request = DirectCast(WebRequest.Create(New Uri(UrlRoot & "/CheckTimeStamp.aspx?progcode=" & ProgCode.Trim)), HttpWebRequest)
                                        response = DirectCast(request.GetResponse(), HttpWebResponse)
                                        If Not response Is Nothing Then
                                            If response.StatusCode = HttpStatusCode.OK Then
                                                Dim receiveStream2 As System.IO.Stream = response.GetResponseStream()

                                                Using readStream2 As New System.IO.StreamReader(receiveStream2)
                                                    _result = readStream2.ReadToEnd
                                                    readStream2.Close()
                                                    If InStr(_result, "#*u43dfjh7w4iu575nv*#") > 0 Then
                                                        If SaveProgInfo(Email, ProgCode) = HandshakeResult.access_authorized Then
                                                            FormGomi.ProgCode = ProgCode
                                                            ' Registration was successful. Save the progcode in xml
                                                            ProgDataSet.Tables("prog").Rows(0)("key") = ProgCode
                                                            ProgDataSet.Tables("prog").Rows(0)("email") = Email
                                                            ProgDataSet.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Zenvirio\prog.xml", XmlWriteMode.WriteSchema)
                                                            ShowMsgBox("", "MsgBox11", MsgBoxStyle.Information)
                                                            Process.Start(UrlRoot & "/Payment.aspx?email=" & Email & "&progcode=" & FormGomi.ProgCode & "&lang=" & ProgDataSet.Tables("prog").Rows(0)("Language").ToString)
                                                            Thread.Sleep(2000)
                                                            Me.Close()
                                                        Else
                                                            PaymentRequired = True
                                                        End If
                                                    Else
                                                        PaymentRequired = True
                                                    End If
                                                End Using
                                            Else
                                                PaymentRequired = True
                                            End If
                                            response.Close()
                                        Else
                                            PaymentRequired = True
                                        End If
                                    Else
                                        ShowError(12, "", True)
                                    End If
                                Else
                                    PaymentRequired = True
                                End If
                            End Using
                        Else
                            PaymentRequired = True
                        End If
                        response.Close()
                    Else
                        PaymentRequired = True
                    End If
                Else
                    ShowError(12, "", True)
                End If
            Else
                PaymentRequired = True
            End If
        Catch ex As Exception
            ShowError(10, "StartRegistration_RunWorkerCompleted: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, True)
        End Try
    End Sub
#End Region

#Region "Others"
    ''' <summary>
    ''' Shows the custom message dialog modally and returns frmMsgResult. Msg may be a column name
    ''' in the language row, in which case it is replaced by that text. A single # becomes a line
    ''' break, and ## does the same in PreviousMsg, which is placed in front. Example flags:
    ''' Information + YesNo + DefaultButton2 = 64 + 4 + 256 = 324, so And &amp;H70 gives 64, And
    ''' &amp;H7 gives 4, and And &amp;H300 gives 256, focusing button 2.
    ''' </summary>
    Public Function ShowMsgBox(PreviousMsg As String, Msg As String, MyMsgStyle As MsgBoxStyle, Optional MsgDetails As String = "") As MsgBoxResult
        Dim ArrSplitPreviousMsgDouble() As String
        Dim ArrSplitPreviousMsgSimple() As String
        Dim SingleText As String
        Dim TempNewText As String

        Try
            TempNewText = ""
            If PreviousMsg <> "" Then
                ArrSplitPreviousMsgDouble = Split(PreviousMsg, "##")
                ' Every part, including the last, is followed by a newline: a##b becomes a,
                ' newline, b, newline. Text without ## is left unchanged.
                If ArrSplitPreviousMsgDouble.Count > 1 Then
                    For Each SingleText In ArrSplitPreviousMsgDouble
                        TempNewText = TempNewText & SingleText & Environment.NewLine
                    Next
                    PreviousMsg = TempNewText
                End If
            End If

            ' Text that is not a column name, such as an exception message, is shown as given.
            If DataRowLanguageTexts.Table.Columns.Contains(Msg) Then
                Msg = DataRowLanguageTexts.Item(Msg).ToString
            End If
            ArrSplitPreviousMsgSimple = Split(Msg, "#")
            If ArrSplitPreviousMsgSimple.Count > 1 Then

                TempNewText = ""
                For Each SingleText In ArrSplitPreviousMsgSimple
                    TempNewText = TempNewText & SingleText & Environment.NewLine
                Next
                Msg = TempNewText
            End If

            frmMsg = New FormMsgBox

            AddHandler frmMsg.Activated, AddressOf frmMsg_Activated

            If PreviousMsg = "" Then
                frmMsg.LabelMsg.Text = Msg
            Else
                frmMsg.LabelMsg.Text = PreviousMsg & Msg
            End If

            ' With no recorded pointer (X = 0) the dialog is centered; otherwise it is placed like
            ' the edit dialog, left of and above the pointer where it fits.
            If CurrentMousePointer.X > 0 Then
                frmMsg.StartPosition = FormStartPosition.Manual
                If (CurrentMousePointer.X - frmMsg.Width) > 0 Then
                    frmMsg.Left = CurrentMousePointer.X - frmMsg.Width
                End If
                If (CurrentMousePointer.Y > frmMsg.Height) Then
                    frmMsg.Top = CurrentMousePointer.Y - frmMsg.Height
                Else
                    frmMsg.Top = CurrentMousePointer.Y
                End If
            Else
                frmMsg.StartPosition = FormStartPosition.CenterScreen
            End If

            frmMsg.TopMost = True

            Select Case MyMsgStyle And &H70
                Case MsgBoxStyle.Critical
                    frmMsg.ButtonIcon.Image = My.Resources.critical
                Case MsgBoxStyle.Exclamation
                    frmMsg.ButtonIcon.Image = My.Resources.exclamation
                ' Information uses the same image as Exclamation.
                Case MsgBoxStyle.Information
                    frmMsg.ButtonIcon.Image = My.Resources.exclamation
                Case MsgBoxStyle.Question
                    frmMsg.ButtonIcon.Image = My.Resources.question
                Case Else
                    frmMsg.ButtonIcon.Image = My.Resources.exclamation
            End Select

            frmMsg.ButtonDefault.Text = ""
            frmMsg.ButtonAlternative.Text = ""

            ' Sets the button captions and records in frmMsgBtnTypes which set is shown, for
            ' frmMsg_Activated. The abort, retry and three-button styles set no captions.
            Select Case MyMsgStyle And &H7
                Case MsgBoxStyle.OkOnly
                    frmMsg.ButtonDefault.Text = DataRowLanguageTexts("TxtOK").ToString
                    frmMsgBtnTypes = MsgBoxStyle.OkOnly
                Case MsgBoxStyle.OkCancel
                    frmMsg.ButtonDefault.Text = DataRowLanguageTexts("TxtOK").ToString
                    frmMsg.ButtonAlternative.Text = DataRowLanguageTexts("TxtCANCEL").ToString
                    frmMsgBtnTypes = MsgBoxStyle.OkCancel
                Case MsgBoxStyle.AbortRetryIgnore
                Case MsgBoxStyle.RetryCancel
                Case MsgBoxStyle.YesNo
                    frmMsg.ButtonDefault.Text = DataRowLanguageTexts("TxtYES").ToString
                    frmMsg.ButtonAlternative.Text = DataRowLanguageTexts("TxtNO").ToString
                    frmMsgBtnTypes = MsgBoxStyle.YesNo
                Case MsgBoxStyle.YesNoCancel

                Case Else
                    frmMsg.ButtonDefault.Text = DataRowLanguageTexts("TxtOK").ToString
                    frmMsgBtnTypes = MsgBoxStyle.OkOnly
            End Select

            ' Only DefaultButton2 selects the second button; every other value selects the first.
            Select Case MyMsgStyle And &H300
                Case MsgBoxStyle.DefaultButton1
                    frmMsgBtnFocus = 1
                Case MsgBoxStyle.DefaultButton2
                    frmMsgBtnFocus = 2
                Case MsgBoxStyle.DefaultButton3
                    frmMsgBtnFocus = 1
                Case Else
                    frmMsgBtnFocus = 1
            End Select

            ' Timers are paused so the strip cannot hide behind the modal dialog; afterwards
            ' auto-hide resumes with 4 seconds.
            myHideTimer.Stop()
            myTimer.Stop()

            frmMsg.ShowDialog(Me)

            frmMsg = Nothing

            myHideTimer.Interval = 4000
            myHideTimer.Start()

            Return frmMsgResult
        Catch ex As Exception
            ' If building the dialog fails, the built-in message box reports it and No is
            ' returned, so confirmations treat a failure as a refusal.
            MsgBox("ShowMsgBox: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Zenvirio")
            Return MsgBoxResult.No
        End Try
    End Function
    ''' <summary>
    ''' Holds the three move codes; PendingMovement is compared against the single instance
    ''' Movement.
    ''' </summary>
    Public Structure GrupoMovements
        Dim Encima As Byte
        Dim Dentro As Byte
        Dim Inferior As Byte

        Public Sub New(ByVal _Encima As Byte, ByVal _Dentro As Byte, ByVal _Inferior As Byte)
            Encima = _Encima
            Dentro = _Dentro
            Inferior = _Inferior
        End Sub
    End Structure
    ''' <summary>
    ''' Builds an items element with one item per input element. Each item holds the element's name,
    ''' a comment node, and a nested items element built by the same method from that element's
    ''' children. Example: A with child B gives items, then item (name A, comment, items, then item
    ''' (name B, comment, empty items)).
    ''' </summary>
    Public Function GetProfileItemsElement(ByVal Items As List(Of XElement), ByVal id As Integer) As XElement
        Dim ns As XNamespace = ""
        Dim ItemsName As XName = ns.GetName("items")
        Dim ItemName As XName = ns.GetName("item")
        Dim NameName As XName = ns.GetName("name")
        Dim MyXElementItems = New XElement(ItemsName,
                From RootNode In Items
                Select New XElement(ItemName,
                            New XElement(NameName, RootNode.Name),
                            New XComment(" other elements here "),
                            Me.GetProfileItemsElement(RootNode.Elements.ToList, id)
                        )
        )

        Return MyXElementItems
    End Function
    ''' <summary>
    ''' Focuses the name box only on the first activation, so returning to the dialog later leaves
    ''' the cursor where the user left it.
    ''' </summary>
    Private Sub frm_Activated(sender As Object, e As EventArgs)
        If Not frm.FocusInitialized Then
            frm.FocusInitialized = True
            frm.TextBoxNombre.Focus()
        End If
    End Sub
    ''' <summary>
    ''' On first activation the tab order decides which button starts focused: for DefaultButton2
    ''' the alternative button, No or Cancel, gets tab index 1. OK-only dialogs keep the designer's
    ''' order.
    ''' </summary>
    Private Sub frmMsg_Activated(sender As Object, e As EventArgs)
        If Not frmMsg.FocusInitialized Then
            frmMsg.FocusInitialized = True
            If Not frmMsgBtnTypes = MsgBoxStyle.OkOnly Then
                Select Case frmMsgBtnFocus
                    Case 0
                        frmMsg.ButtonDefault.TabIndex = 1
                        frmMsg.ButtonAlternative.TabIndex = 2
                        frmMsg.Focus()
                    Case 1
                        frmMsg.ButtonDefault.TabIndex = 1
                        frmMsg.ButtonAlternative.TabIndex = 2
                        frmMsg.Focus()
                    Case 2
                        frmMsg.ButtonDefault.TabIndex = 2
                        frmMsg.ButtonAlternative.TabIndex = 1
                        frmMsg.Focus()
                End Select
            End If
        End If
    End Sub

#End Region

End Class
