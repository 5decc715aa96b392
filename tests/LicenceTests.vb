Imports System.Net
Imports System.Threading

''' <summary>
''' Starts the program against a local licence server that refuses every key and never reports a
''' payment. Each test points FormGomi.UrlRoot at it in Gui.Run's before step, so the startup check
''' reaches that server.
''' </summary>
Public Class LicenceTests
    ''' <summary>
    ''' Started once for the class. Port 0 lets the system pick a free port, and the URL is built
    ''' from the port actually bound.
    ''' </summary>
    Private Shared ReadOnly Server As String = StartServer()

    Private Shared Function StartServer() As String
        Dim listener = Global.LicenceServer.LicenceServer.Start(0)
        ' Serve never returns, so it runs on a background thread that does not keep the test run
        ' alive.
        Dim t As New Thread(Sub() Global.LicenceServer.LicenceServer.Serve(listener)) With {.IsBackground = True}
        t.Start()
        Return "http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>
    ''' Builds count roots titled I1 upward. With 25 of them, Nuevo leads to the registration
    ''' question instead of the edit dialog, as the tests below show.
    ''' </summary>
    Private Shared Function Items(count As Integer) As String
        Return Datos(Enumerable.Range(1, count).Select(Function(i) "<ITEM title='I" & i & "' path='/bin/true' par='' runin=''/>").ToArray())
    End Function

    ''' <summary>
    ''' Reads InitProg.xml beside the program's assembly and fills its empty key and email elements.
    ''' This relies on them being written there exactly as &lt;key&gt;&lt;/key&gt; and
    ''' &lt;email&gt;&lt;/email&gt;.
    ''' </summary>
    Private Shared Function Prog(key As String, email As String) As String
        Return IO.File.ReadAllText(IO.Path.GetDirectoryName(GetType(FormGomi).Assembly.Location) & "/InitProg.xml").Replace("<key></key>", "<key>" & key & "</key>").Replace("<email></email>", "<email>" & email & "</email>")
    End Function

    ''' <summary>
    ''' Keeps the part of a language text before its first '#', the part a shown message is compared
    ''' with.
    ''' </summary>
    Private Shared Function Text(key As String) As String
        Return FormGomi.DataRowLanguageTexts(key).ToString().Split("#"c)(0)
    End Function

    ''' <summary>
    ''' Set once the registration question has been answered, and the e-mail box too when an address
    ''' is given. Tests wait on it because the question comes up during startup. It is shared by all
    ''' tests and reset by AnswerRegistration.
    ''' </summary>
    Private Shared Answered As Boolean

    ''' <summary>Answers the registration question, and then the e-mail InputBox when there is an address.</summary>
    Private Shared Sub AnswerRegistration(yes As Boolean, Optional email As String = Nothing, Optional after As Action(Of FormMsgBox) = Nothing)
        Answered = False
        Answer(Function() FormGomi.frmMsg, Sub(m)
                                               Assert.Contains(Text("MsgBox10"), m.LabelMsg.Text)
                                               If email IsNot Nothing Then
                                                   ' The e-mail InputBox is the open form whose exact
                                                   ' type is Form, which the program's own form types
                                                   ' do not match.
                                                   Answer(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.GetType() Is GetType(Form)),
                                                          Sub(box)
                                                              ' Arms the answer to the message that follows the
                                                              ' address before OK is pressed, since pressing OK
                                                              ' leads to it.
                                                              If after IsNot Nothing Then Answer(Function() FormGomi.frmMsg, after)
                                                              box.Controls.OfType(Of TextBox).Single().Text = email
                                                              box.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                              Answered = True
                                                          End Sub)
                                               End If
                                               ' Both nested answers are armed before this click,
                                               ' which brings up the InputBox.
                                               If yes Then m.ButtonDefault.PerformClick() Else m.ButtonAlternative.PerformClick()
                                               ' Without an address, answering the question is all
                                               ' there is to wait for.
                                               Answered = Answered Or email Is Nothing
                                           End Sub)
    End Sub

    ''' <summary>
    ''' A key saved in prog.xml is refused at startup: Err13 is shown, the form closes, and the key
    ''' and address are cleared from prog.xml.
    ''' </summary>
    <Fact>
    Public Sub ASavedKeyIsRefusedClearedAndErr13Shown()
        Dim shown As String = Nothing
        Gui.Run(Sub(f)
                    ' Waits up to 15 seconds for the form to hide after the refusal.
                    PumpWhile(Function() f.Visible)
                    Assert.Equal(Text("Err13"), shown)
                    Dim saved = IO.File.ReadAllText(DataDir & "/prog.xml")
                    Assert.DoesNotContain("K1", saved)
                    Assert.DoesNotContain("a@b.example", saved)
                End Sub, Items(25), Prog("K1", "a@b.example"),
                Sub()
                    FormGomi.UrlRoot = Server
                    Answer(Function() FormGomi.frmMsg, Sub(m)
                                                           shown = m.LabelMsg.Text
                                                           m.ButtonDefault.PerformClick()
                                                       End Sub)
                End Sub)
    End Sub

    ''' <summary>
    ''' Without a key, answering No lets the program go on. With 25 roots, Nuevo asks again, and No
    ''' there adds nothing. The strip keeps 26 items, the 25 roots and CONTROL, and the file keeps
    ''' 25.
    ''' </summary>
    <Fact>
    Public Sub WithoutAKeyNoGoesOnAndNewLeadsBackToRegistration()
        Gui.Run(Sub(f)
                    PumpWhile(Function() Not Answered)
                    Pump()
                    Assert.True(f.Visible)
                    AnswerRegistration(False)
                    f.ToolStripMenuItemNuevo.PerformClick()
                    Assert.Equal(26, f.MenuStripAccesos.Items.Count)
                    Assert.Equal(25, Gui.Saved().Root.Elements().Count())
                End Sub, Items(25), Prog("", ""), Sub()
                                                      FormGomi.UrlRoot = Server
                                                      AnswerRegistration(False)
                                                  End Sub)
    End Sub

    ''' <summary>
    ''' The first run gives a malformed address, and the program ends with Err12. The second gives a
    ''' well-formed address, which is refused, and the program goes on without saving it.
    ''' </summary>
    <Fact>
    Public Sub WithoutAKeyYesAsksTheEmailThenEndsOnABadOneOrGoesOnRefused()
        Dim shown As String = Nothing
        Gui.Run(Sub(f)
                    PumpWhile(Function() f.Visible)
                    Assert.Equal(Text("Err12"), shown)
                End Sub, Items(25), Prog("", ""), Sub()
                                                      FormGomi.UrlRoot = Server
                                                      AnswerRegistration(True, "not-an-address", Sub(m)
                                                                                                    shown = m.LabelMsg.Text
                                                                                                    m.ButtonDefault.PerformClick()
                                                                                                End Sub)
                                                  End Sub)
        Gui.Run(Sub(f)
                    PumpWhile(Function() Not Answered)
                    Pump()
                    Assert.True(f.Visible)
                    Assert.DoesNotContain("user@mail.example", IO.File.ReadAllText(DataDir & "/prog.xml"))
                    AnswerRegistration(False)
                    f.ToolStripMenuItemNuevo.PerformClick()
                    Assert.Equal(25, Gui.Saved().Root.Elements().Count())
                End Sub, Items(25), Prog("", ""), Sub()
                                                      FormGomi.UrlRoot = Server
                                                      AnswerRegistration(True, "user@mail.example")
                                                  End Sub)
    End Sub

    <Fact>
    Public Sub EmailOkayWantsOneAtADotAfterItAndAMailAddress()
        ' One well-formed address is accepted. An address with no @, with two @, with no dot after
        ' the @, or with a dot right after the @ is each refused.
        Assert.True(EmailOkay("user@mail.example"))
        Assert.Equal({False, False, False, False}, {"user.mail.example", "a@b@c.d", "user@mail", "a@.com"}.Select(AddressOf EmailOkay))
    End Sub

    ''' <summary>
    ''' Paid is set before startup, so Nuevo adds a 27th root past 26. The registration question
    ''' still comes at startup and is answered No. The Finally puts the shared flag back so that
    ''' later tests start unpaid.
    ''' </summary>
    <Fact>
    Public Sub PaidByTheTestAddsANewItemPastTheLimit()
        Try
            Gui.Run(Sub(f)
                        PumpWhile(Function() Not Answered)
                        Pump()
                        Answer(Function() FormGomi.frm, Sub(d)
                                                            d.TextBoxNombre.Text = "Extra"
                                                            d.TextBoxEnlace.Text = "/bin/ls"
                                                            d.ButtonAceptar.PerformClick()
                                                        End Sub)
                        f.ToolStripMenuItemNuevo.PerformClick()
                        Assert.Equal(27, Gui.Saved().Root.Elements().Count())
                    End Sub, Items(26), Prog("", ""), Sub()
                                                          FormGomi.UrlRoot = Server
                                                          FormGomi.Paid = True
                                                          AnswerRegistration(False)
                                                      End Sub)
        Finally
            FormGomi.Paid = False
        End Try
    End Sub
End Class
