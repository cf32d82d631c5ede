Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' Runs each test on one long-lived STA thread, as the program runs on its UI thread: the forms'
''' default instances belong to the thread that made them. While a test waits in a modal dialog,
''' a timer answers it with the reply queued for it, and keeps the dialog's message.
''' </summary>
Friend Module UiThread
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly replies As New Queue(Of Action(Of Form))
    Private ReadOnly answered As New HashSet(Of Form)
    Private poll As Windows.Forms.Timer
    Friend ReadOnly Messages As New List(Of String)

    ''' <summary>The program's default form instances, those of the UI thread.</summary>
    Friend ReadOnly Property Forms As ListenFLAC.My.MyProject.MyForms
        Get
            Return ListenFLAC.My.MyProject.Forms
        End Get
    End Property

    Sub New()
        Dim t As New Thread(Sub()
                                poll = New Windows.Forms.Timer With {.Interval = 30}
                                AddHandler poll.Tick, AddressOf Answer
                                poll.Start()
                                For Each a In work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub) With {.IsBackground = True}
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
    End Sub

    ''' <summary>Runs body on the UI thread, from a fresh start: no forms, no saved files.</summary>
    Sub Run(body As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             Fresh()
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Fresh()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        Forms.F_main = Nothing
        Forms.F_plists = Nothing
        For Each f In Directory.GetFiles(Application.StartupPath).Where(Function(p) p.EndsWith(".csv") OrElse p.EndsWith("pls.xml") OrElse p.EndsWith("sts.dt"))
            File.Delete(f)
        Next
        replies.Clear()
        answered.Clear()
        Messages.Clear()
    End Sub

    ''' <summary>Queues the replies to the next modal dialogs, in order.</summary>
    Sub Reply(ParamArray actions() As Action(Of Form))
        For Each a In actions
            replies.Enqueue(a)
        Next
    End Sub

    ''' <summary>OK, or the only button of a message.</summary>
    Friend ReadOnly Ok As Action(Of Form) = Sub(f)
                                                Dim m = CType(f, ListenFLAC.F_msg)
                                                Call If(m.B_1.Visible, m.B_1, m.B_0).PerformClick()
                                            End Sub
    Friend ReadOnly Cancel As Action(Of Form) = Sub(f) CType(f, ListenFLAC.F_msg).B_0.PerformClick()

    ''' <summary>Picks entry i of the caption matching order, then OK.</summary>
    Function Choose(i As Integer) As Action(Of Form)
        Return Sub(f)
                   CType(f, ListenFLAC.F_msg).CMB_credit.SelectedIndex = i
                   Ok(f)
               End Sub
    End Function

    ''' <summary>In the folder dialog, opens the tree from the root "/" down to path, then OK.</summary>
    Function PickFolder(path As String) As Action(Of Form)
        Return Sub(f)
                   Dim d = CType(f, ListenFLAC.F_fldsel)
                   Dim node As TreeNode = d.TRV_folder.Nodes(0)
                   For Each part In path.Split("/"c).Skip(1)
                       node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
                       d.TRV_folder.SelectedNode = node
                   Next
                   d.B_ok.PerformClick()
               End Sub
    End Function

    ''' <summary>Raises a control's event as the user's input does, through its protected On method.</summary>
    Sub Raise(control As Control, onMethod As String, e As EventArgs)
        control.GetType().GetMethod(onMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse answered.Contains(f) Then Continue For
            answered.Add(f)
            If TypeOf f Is ListenFLAC.F_msg Then Messages.Add(CType(f, ListenFLAC.F_msg).L_msgtxt.Text)
            If replies.Count > 0 Then replies.Dequeue()(f) Else f.Close()
        Next
    End Sub

    ''' <summary>Pumps the UI thread's messages until done is true, for at most seconds.</summary>
    Sub WaitFor(done As Func(Of Boolean), Optional seconds As Integer = 10)
        Dim clock = Stopwatch.StartNew()
        Do Until done() OrElse clock.Elapsed.TotalSeconds > seconds
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub
End Module
