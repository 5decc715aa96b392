''' <summary>
''' Shared state and helpers for the launcher: globals for the menu-item edit dialog, the Tag
''' structure and result enums, plus dialog, validation and registry routines. Error display goes
''' through ShowError, which builds a text key from an MsgErrorId value and shows it via
''' FormGomi.ShowMsgBox; ShowInputBox reports its own failures the same way. The browser and Office
''' getters are thin wrappers over the private GetOfficeAppPath, which reads shell command or COM
''' server registry entries and returns "" when nothing usable is found. RunAtStartup writes a
''' per-user Run registry value. Every Try block here catches all exceptions and returns an empty or
''' false value or does nothing, so failures never propagate.
''' </summary>
Module ModuleComun

    ' The item being edited by FormEditarEnlace, and how its dialog ended.
    Public MenuItemEditing As clsMyToolStripMenuItem
    Public CancelEditing As Boolean
    Public CrearNuevo As Boolean

    ' What each launcher item keeps in its Tag.
    Public Structure ButtonTagStructure
        Dim path As String
        Dim par As String
        Dim runin As String
        Dim Xelement As XElement
        Dim folder As Boolean
    End Structure

    Public Enum MsgErrorId
        ''' <summary>
        ''' ShowError looks up its message under "Err" plus this number, so err_web reads the text
        ''' keyed "Err11".
        ''' </summary>
        err_codigo = 10
        err_web = 11
        err_auth_code_email = 12
        err_auth_lock = 13
        err_open_prog_doc = 15
    End Enum

    ''' <summary>
    ''' Breve resumen de HandshakeResult
    ''' </summary>
    Public Enum HandshakeResult
        go_live = 10
        registration_Required = 11
        payment_Required = 12

        access_authorized = 20
        access_unauthorized = 21

        web_error = 30
        prog_error = 50
        close_application = 60
    End Enum

    Public Function EmailOkay(ByVal Email As String) As Boolean
        Dim AddrCheck As System.Net.Mail.MailAddress
        Dim IsValid As Boolean = False
        Dim parts As String()

        Try
            parts = Split(Email, "@")
            If parts.Length = 2 Then
                parts = Split(parts(1), ".")
                If parts.Length > 1 Then
                    ' Constructing the object is the parse check: an invalid address throws here,
                    ' skipping IsValid = True and landing in the Catch, which returns False.
                    AddrCheck = New System.Net.Mail.MailAddress(Email)
                    IsValid = True
                End If
            End If
            Return IsValid
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows a plain MsgBox and swallows any exception, so reporting an error cannot itself raise
    ''' one.
    ''' </summary>
    Sub ShowMsgErr(ByVal Msg As String, ByVal MsgStyle As MsgBoxStyle, ByVal Title As String)
        Try
            MsgBox(Msg, MsgStyle, Title)
        Catch ex As Exception
        End Try
    End Sub

    Function ShowInputBox(ByVal InputPrompt As String, ByVal InputTitle As String, ByVal InputDefault As String) As String
        Try
            ' A "#" in the prompt marks a line break: "Name#Age" is shown as "Name", newline,
            ' "Age", newline. A prompt without "#" is passed through unchanged.
            Dim MsgLines As String() = Split(InputPrompt, "#")
            Dim Msg As String = ""
            Dim R As String
            If MsgLines.Count > 1 Then
                For Each MsgLineR In MsgLines
                    Msg = Msg & MsgLineR & Environment.NewLine
                Next
                R = InputBox(Msg, InputTitle, InputDefault)
            Else
                R = InputBox(InputPrompt, InputTitle, InputDefault)
            End If
            Return R
        Catch ex As Exception
            Dim StuffBeingTried As String = "ShowInputBox: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace
            ShowError(MsgErrorId.err_codigo, StuffBeingTried)
            ' On failure the error is reported through ShowError, and "" is returned, the same
            ' value InputBox gives when the user cancels.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' (Muestra un mensaje de error. Cerrar App, si es necesario.)
    ''' </summary>
    Sub ShowError(ByVal ErrCode As Integer, Optional ByVal MsgDetails As String = "", Optional ByVal ExitApp As Boolean = False)
        Try
            ' If the text lookup or the message box throws, the Catch swallows it, so nothing is
            ' shown and ExitApp is not acted on.
            Dim txt As String = FormGomi.DataRowLanguageTexts("Err" & ErrCode.ToString()).ToString()
            FormGomi.ShowMsgBox("", txt, MsgBoxStyle.Critical, MsgDetails)

            If ExitApp Then
                Application.Exit()
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "Browsers and Office applications"


#Region "Browsers"


    ' https://msdn.microsoft.com/en-us/library/ms537508(v=vs.85).aspx
    Public Function GetSafari() As String
        ' Each browser wrapper passes a fixed key that matches one of GetOfficeAppPath's special
        ' cases rather than its CLSID lookup.
        Return GetOfficeAppPath("Safari")
    End Function

    ' https://msdn.microsoft.com/en-us/library/ms537508(v=vs.85).aspx
    Public Function GetOpera() As String
        Return GetOfficeAppPath("Opera")
    End Function

    ' https://msdn.microsoft.com/en-us/library/ms537508(v=vs.85).aspx
    Public Function GetIExplorer() As String
        Return GetOfficeAppPath("IExplorer")
    End Function

    ' https://msdn.microsoft.com/en-us/library/ms537508(v=vs.85).aspx
    Public Function GetFireFox() As String
        Return GetOfficeAppPath("FireFox")
    End Function

    ' https://msdn.microsoft.com/en-us/library/ms537508(v=vs.85).aspx
    Public Function GetGoogleChrome() As String
        Return GetOfficeAppPath("Chrome")
    End Function

#End Region

#Region "Office applications"


    Public Function GetNotePadPath() As String
        Return GetOfficeAppPath("NotePad")
    End Function

    Public Function GetWordPath() As String
        ' Keys ending in ".Application" are resolved through the ProgID-to-CLSID path in
        ' GetOfficeAppPath; "NotePad" has its own branch.
        Return GetOfficeAppPath("Word.Application")
    End Function

    Public Function GetExcelPath() As String
        Return GetOfficeAppPath("Excel.Application")
    End Function

    Public Function GetAccessPath() As String
        Return GetOfficeAppPath("Access.Application")
    End Function

    Public Function GetOutlookPath() As String
        Return GetOfficeAppPath("Outlook.Application")
    End Function

    Public Function GetPowerPointPath() As String
        Return GetOfficeAppPath("PowerPoint.Application")
    End Function

#End Region

#End Region

#Region "Run at startup"


    Public Sub RunAtStartup(ByVal ApplicationName As String, ByVal ApplicationPath As String)

        Dim RegKey As Microsoft.Win32.RegistryKey
        Try

            ' CreateSubKey opens the current user's Run key for writing and creates it if absent.
            ' The value named ApplicationName holds the command started at logon, and an existing
            ' value with that name is overwritten.
            RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
            With RegKey
                .OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                .SetValue(ApplicationName, ApplicationPath)
                .Close()
            End With
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Functions and Subs not public"


    ''' <summary>
    ''' Returns an executable path for a key, or "" when nothing is found or any exception occurs.
    ''' The NotePad and browser keys read the default value of a shell open command under
    ''' HKEY_CLASSES_ROOT; any other key is treated as a ProgID and resolved through its CLSID's
    ''' LocalServer32 entry.
    ''' </summary>
    Private Function GetOfficeAppPath(ByVal ProgID As String) As String

        Try
            ' Check Client Directory Path (Key value may be "Path" or may be CLSID - Example: Word 2007)
            Dim RegistryKey As String
            Dim NewRegistryKey As String
            Dim RegCLSID As String
            Dim Posic As Integer
            Dim p1 As String

            If ProgID = "NotePad" Then
                p1 = "HKEY_CLASSES_ROOT\Applications\notepad.exe\shell\open\command"
                ' GetValue yields the default "" when the value is absent and Nothing when the key
                ' is absent. CStr turns Nothing into "", so later checks only need to test for "".
                NewRegistryKey = CStr(Microsoft.Win32.Registry.GetValue(p1, "", ""))
                'or: HKEY_CLASSES_ROOT\Applications\notepad.exe\shell\edit\command

                Posic = InStr(NewRegistryKey, "%", CompareMethod.Binary)
                ' Cuts the command at the first "%" to drop the argument placeholder, so
                ' `C:\x\notepad.exe %1` becomes `C:\x\notepad.exe` after Trim.
                If Posic > 0 Then
                    NewRegistryKey = Trim(Microsoft.VisualBasic.Strings.Left(NewRegistryKey, Posic - 1))
                End If
                Return NewRegistryKey
            End If

            If ProgID = "Chrome" Then
                p1 = "HKEY_CLASSES_ROOT\Applications\chrome.exe\shell\open\command"
                NewRegistryKey = CStr(Microsoft.Win32.Registry.GetValue(p1, "", ""))

                If NewRegistryKey <> "" Then
                    ' A quoted command split on the quote character has the path at index 1. For
                    ' example, `"C:\a\chrome.exe" -- "%1"` gives 5 pieces, so the path is taken;
                    ' an unquoted command is returned whole.
                    If Split(NewRegistryKey, """").Count > 3 Then
                        NewRegistryKey = Split(NewRegistryKey, """")(1)
                    End If
                Else
                    ' When the Applications entry is missing, this falls back to the ChromeHTML
                    ' handler's open command.
                    p1 = "HKEY_CLASSES_ROOT\ChromeHTML\shell\open\command"
                    NewRegistryKey = CStr(Microsoft.Win32.Registry.GetValue(p1, "", ""))
                    If NewRegistryKey <> "" Then
                        If Split(NewRegistryKey, """").Count > 3 Then
                            NewRegistryKey = Split(NewRegistryKey, """")(1)
                        End If
                    End If
                End If

                Return NewRegistryKey

            End If

            If ProgID = "FireFox" Then
                p1 = "HKEY_CLASSES_ROOT\Applications\firefox.exe\shell\open\command"
                NewRegistryKey = CStr(Microsoft.Win32.Registry.GetValue(p1, "", ""))

                If NewRegistryKey <> "" Then
                    If Split(NewRegistryKey, """").Count > 3 Then
                        NewRegistryKey = Split(NewRegistryKey, """")(1)
                    End If
                End If

                Return NewRegistryKey
            End If

            If ProgID = "IExplorer" Then
                p1 = "HKEY_CLASSES_ROOT\Applications\iexplore.exe\shell\open\command"
                NewRegistryKey = CStr(Microsoft.Win32.Registry.GetValue(p1, "", ""))

                If NewRegistryKey <> "" Then
                    ' Here more than 2 pieces are enough, so `"C:\b\iexplore.exe" %1`, which
                    ' splits into 3 pieces, still yields the quoted path.
                    If Split(NewRegistryKey, """").Count > 2 Then
                        NewRegistryKey = Split(NewRegistryKey, """")(1)
                    End If
                End If

                Return NewRegistryKey
            End If

            If ProgID = "Opera" Then
                p1 = "HKEY_CLASSES_ROOT\Applications\opera.exe\shell\open\command"
                NewRegistryKey = CStr(Microsoft.Win32.Registry.GetValue(p1, "", ""))

                If NewRegistryKey <> "" Then
                    If Split(NewRegistryKey, """").Count > 2 Then
                        NewRegistryKey = Split(NewRegistryKey, """")(1)
                    End If
                End If

                Return NewRegistryKey
            End If

            If ProgID = "Safari" Then
                p1 = "HKEY_CLASSES_ROOT\Applications\Safari.exe\shell\open\command"
                NewRegistryKey = CStr(Microsoft.Win32.Registry.GetValue(p1, "", ""))

                If NewRegistryKey <> "" Then
                    If Split(NewRegistryKey, """").Count > 2 Then
                        NewRegistryKey = Split(NewRegistryKey, """")(1)
                    End If
                End If

                Return NewRegistryKey
            End If

            ' Other keys are ProgIDs: the CLSID is read from HKLM\SOFTWARE\Classes\<ProgID>\CLSID,
            ' and the server command from that CLSID's LocalServer32 default value.
            RegistryKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\" & ProgID & "\CLSID", "", ""))

            If RegistryKey <> "" Then

                RegCLSID = "HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID\" & RegistryKey & "\LocalServer32"

                NewRegistryKey = CStr(Microsoft.Win32.Registry.GetValue(RegCLSID, "", ""))

                If NewRegistryKey <> "" Then

                    ' Get Path
                    Posic = InStr(NewRegistryKey, "/", CompareMethod.Binary)
                    If Posic > 0 Then
                        NewRegistryKey = Trim(Microsoft.VisualBasic.Strings.Left(NewRegistryKey, Posic - 1))
                    End If

                    Return NewRegistryKey
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function


#End Region

End Module
