''' <summary>
''' Edits a menu item's display name and its ButtonTag (link path, parameters, working directory) in
''' a dialog. Load copies MenuItemEditing's text and tag into the text boxes and stops FormGomi's
''' hide timer. The Aceptar button fills in defaults, sets ButtonAceptarClicked and closes. Every
''' way of closing then passes through FormClosing, which writes the boxes back to MenuItemEditing
''' only after an accepted close and always sets the shared CancelEditing flag.
''' </summary>
Public Class FormEditarEnlace
    Private ButtonTag As ButtonTagStructure
    Private NewItem As Boolean
    Private ButtonAceptarClicked As Boolean = False
    Public FocusInitialized As Boolean = False

    Private Sub FormEditarEnlace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing through Cerrar or the window button leaves ButtonAceptarClicked False, so the
        ' item is left untouched and CancelEditing reports the cancel.
        If ButtonAceptarClicked Then
            CancelEditing = False
            MenuItemEditing.Text = TextBoxNombre.Text
            ButtonTag.path = TextBoxEnlace.Text
            ' Only "%SystemRoot%" is expanded to its real folder before storing; any other
            ' variable is kept exactly as typed.
            If InStr(ButtonTag.path, "%SystemRoot%") > 0 Then
                ButtonTag.path = Replace(ButtonTag.path, "%SystemRoot%", System.Environment.ExpandEnvironmentVariables("%SystemRoot%"))
            End If
            ButtonTag.par = TextBoxParametros.Text
            ButtonTag.runin = TextBoxDir.Text
            ' The edited tag is assigned back onto the item so the new path, parameters and
            ' directory are stored with it.
            MenuItemEditing.Tag = ButtonTag
        Else
            CancelEditing = True
        End If
    End Sub

    Private Sub FormEditarEnlace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormGomi.myHideTimer.Stop()
        'obtener cuando se ha pulsado el botón de edicion
        Me.ButtonTag = CType(MenuItemEditing.Tag, ButtonTagStructure)
        TextBoxNombre.Text = MenuItemEditing.Text

        ' An item that arrives with an empty name is treated as new.
        If TextBoxNombre.Text = "" Then
            NewItem = True
        Else
            NewItem = False
        End If

        TextBoxEnlace.Text = ButtonTag.path
        TextBoxParametros.Text = ButtonTag.par
        TextBoxDir.Text = ButtonTag.runin

        ' FormClosing sets the final value of CancelEditing.
        CancelEditing = False
    End Sub

    Private Sub ButtonAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAceptar.Click
        Try
            Dim _tokens() As String

            ' With a name, the form always closes as accepted. A blank directory is taken from the
            ' link's folder, checking "\" before "/": "C:\Tools\app.exe" gives "C:\Tools", and a
            ' link with neither separator leaves it empty.
            If TextBoxNombre.Text <> "" Then
                If TextBoxDir.Text = "" Then
                    If InStrRev(TextBoxEnlace.Text, "\") > 0 Then
                        TextBoxDir.Text = Mid(TextBoxEnlace.Text, 1, InStrRev(TextBoxEnlace.Text, "\") - 1)
                    ElseIf InStrRev(TextBoxEnlace.Text, "/") > 0 Then
                        TextBoxDir.Text = Mid(TextBoxEnlace.Text, 1, InStrRev(TextBoxEnlace.Text, "/") - 1)
                    Else
                        TextBoxDir.Text = ""
                    End If
                End If

                ButtonAceptarClicked = True
                Me.Close()
            ElseIf TextBoxEnlace.Text <> "" Then
                _tokens = Split(TextBoxEnlace.Text, ".")

                If _tokens.Length > 2 Then
                    If InStr(_tokens(0).ToUpper, "HTTP") = 1 Or InStr(_tokens(0).ToUpper, "WWW") = 1 Then
                        TextBoxNombre.Text = _tokens(1)
                        ButtonAceptarClicked = True
                        Me.Close()
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are reported through ShowError, and the form stays open.
            ShowError(MsgErrorId.err_codigo, "MenuItem_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True)
        End Try
    End Sub

    Private Sub ButtonEnlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnlace.Click
        Dim _openFileDialog As New OpenFileDialog

        ' The dialog opens in the current working directory if that folder exists, and otherwise
        ' in Program Files.
        If TextBoxDir.Text <> "" Then
            If FileIO.FileSystem.DirectoryExists(TextBoxDir.Text) Then
                _openFileDialog.InitialDirectory = TextBoxDir.Text
            Else
                _openFileDialog.InitialDirectory = FileIO.SpecialDirectories.ProgramFiles
            End If
        Else
            _openFileDialog.InitialDirectory = FileIO.SpecialDirectories.ProgramFiles
        End If

        _openFileDialog.Filter = "(*.exe;*.bat;*.sln;*.mdb;*.rf;*.doc;*.docx;*.xls;*.xlsx;*.gif;*.jpg;*.bmp;*.tif;*.rar;*.zip;*.txt;*.pdf;*.xml;*.ini)|*.exe;*.bat;*.sln;*.mdb;*.rf;*.doc;*.docx;*.xls;*.xlsx;*.gif;*.jpg;*.bmp;*.tif;*.rar;*.zip;*.txt;*.pdf;*.xml;*.ini|All files (*.*)|*.*"
        _openFileDialog.FilterIndex = 1
        _openFileDialog.RestoreDirectory = True

        If _openFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            TextBoxEnlace.Text = _openFileDialog.FileName
            ' The dialog returns "/" separators under Mono, as ButtonAceptar_Click allows.
            Dim sep As String = If(InStrRev(TextBoxEnlace.Text, "\") > 0, "\", "/")
            ' Choosing a file always replaces the working directory with that file's folder.
            TextBoxDir.Text = Mid(TextBoxEnlace.Text, 1, InStrRev(TextBoxEnlace.Text, sep) - 1)
            If TextBoxNombre.Text = "" Then
                ' The name is the text between the last separator and the last "." (or the end, when
                ' the file name has no "."), uppercased. For example, "C:\Tools\my.app.exe" gives "MY.APP".
                Dim dot As Integer = InStrRev(TextBoxEnlace.Text, ".")
                ' A "." that comes before the last separator belongs to a folder name, so the name
                ' runs to the end of the text. For example, "C:\my.dir\tool" has its dot at 6 and
                ' its separator at 10, which gives "TOOL".
                If dot < InStrRev(TextBoxEnlace.Text, sep) Then dot = Len(TextBoxEnlace.Text) + 1
                TextBoxNombre.Text = Mid(TextBoxEnlace.Text, InStrRev(TextBoxEnlace.Text, sep) + 1, dot - InStrRev(TextBoxEnlace.Text, sep) - 1).ToUpper
            End If
        End If
    End Sub

    Private Sub ButtonCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCerrar.Click
        Me.Close()
    End Sub

    Private Sub FormEditarEnlace_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Whenever the form gets focus, the cursor is sent to the name box.
        TextBoxNombre.Focus()
    End Sub
End Class
