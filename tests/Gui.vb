Imports System.Threading

''' <summary>
''' Runs a test's body as the program runs it: on the UI thread, with the program's default
''' FormGomi loaded from a fresh Documents\Zenvirio (the test command points HOME at a folder of its own).
''' </summary>
Module Gui
    Public ReadOnly DataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/Zenvirio"

    ' One UI thread for the whole run, as the program has: Mono's WinForms hands BackgroundWorker
    ' completions to the first UI thread it saw.
    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()

    Private Function StartUiThread() As Thread
        Dim t As New Thread(Sub()
                                For Each job In Work.GetConsumingEnumerable()
                                    job()
                                Next
                            End Sub) With {.IsBackground = True}
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Public Sub Run(body As Action(Of FormGomi), Optional datos As String = Nothing, Optional prog As String = Nothing, Optional before As Action = Nothing)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         ' Started at login, the program runs in another folder than its own.
                         Environment.CurrentDirectory = IO.Path.GetTempPath()
                         If IO.Directory.Exists(DataDir) Then IO.Directory.Delete(DataDir, True)
                         If datos IsNot Nothing Then
                             IO.Directory.CreateDirectory(DataDir)
                             IO.File.WriteAllText(DataDir & "/datos.xml", datos)
                             If prog IsNot Nothing Then IO.File.WriteAllText(DataDir & "/prog.xml", prog)
                         End If
                         If before IsNot Nothing Then before()
                         Dim f As FormGomi = Global.Zenvirio.My.MyProject.Forms.FormGomi
                         f.Show()
                         Pump()
                         body(f)
                         ' The items reopen their drop-downs whenever these would hide: dispose them with the forms.
                         For Each item In DropDownItems(f.MenuStripAccesos.Items)
                             item.DropDown.Dispose()
                         Next
                         For Each o In Application.OpenForms.Cast(Of Form).ToList()
                             o.Dispose()
                         Next
                         Pump()
                     Catch ex As Exception
                         failure = ex
                     End Try
                     done.Set()
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    Private Function DropDownItems(items As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
        Return items.OfType(Of ToolStripMenuItem).SelectMany(Function(i) {i}.Concat(DropDownItems(i.DropDownItems)))
    End Function

    ''' <summary>Lets the UI thread handle what is waiting.</summary>
    Public Sub Pump(Optional ms As Integer = 200)
        Dim until As Date = Now.AddMilliseconds(ms)
        While Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Lets the UI thread work while the condition holds, 15 seconds at the most.</summary>
    Public Sub PumpWhile(condition As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(15)
        While condition() AndAlso Now < until
            Pump(100)
        End While
    End Sub

    ''' <summary>
    ''' Answers the next modal form that find returns, through its own button, once it has shown.
    ''' </summary>
    Public Sub Answer(Of T As Form)(find As Func(Of T), click As Action(Of T))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        Dim seen As T = Nothing
        AddHandler timer.Tick, Sub()
                                   Dim frm As T = find()
                                   If frm IsNot Nothing AndAlso frm.Visible AndAlso frm Is seen Then
                                       timer.Stop()
                                       frm.BeginInvoke(click, frm)
                                   End If
                                   seen = frm
                               End Sub
        timer.Start()
    End Sub

    Public Function Datos(ParamArray items As String()) As String
        Return "<ZENVIRIO>" & String.Join("", items) & "</ZENVIRIO>"
    End Function

    Public Function Saved() As XDocument
        Return XDocument.Load(DataDir & "/datos.xml")
    End Function
End Module
