Imports System.Threading

''' <summary>
''' Runs a test's body as the program runs it: on a UI thread of its own, with the program's default
''' FormGomi loaded from a fresh Documents\Zenvirio (the test command points HOME at a folder of its own).
''' </summary>
Module Gui
    Public ReadOnly DataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/Zenvirio"

    Public Sub Run(body As Action(Of FormGomi), Optional datos As String = Nothing, Optional prog As String = Nothing)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    Environment.CurrentDirectory = IO.Path.GetDirectoryName(GetType(FormGomi).Assembly.Location)
                                    If IO.Directory.Exists(DataDir) Then IO.Directory.Delete(DataDir, True)
                                    If datos IsNot Nothing Then
                                        IO.Directory.CreateDirectory(DataDir)
                                        IO.File.WriteAllText(DataDir & "/datos.xml", datos)
                                        If prog IsNot Nothing Then IO.File.WriteAllText(DataDir & "/prog.xml", prog)
                                    End If
                                    Dim f As FormGomi = Global.Zenvirio.My.MyProject.Forms.FormGomi
                                    f.Show()
                                    Pump()
                                    body(f)
                                    If Not f.IsDisposed Then f.Close()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    ''' <summary>Lets the UI thread handle what is waiting.</summary>
    Public Sub Pump(Optional ms As Integer = 200)
        Dim until As Date = Now.AddMilliseconds(ms)
        While Now < until
            Application.DoEvents()
            Thread.Sleep(10)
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
