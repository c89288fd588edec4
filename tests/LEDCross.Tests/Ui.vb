Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's forms on one thread with a message loop, as the program does. Every message
''' box is read into Messages and closed; a dialog that a test waits for gets its answer through
''' OnDialog.
''' </summary>
Public Module Ui
    Private host As Control
    Private ReadOnly pending As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Public ReadOnly Messages As New List(Of String)

    Private Sub Start()
        If host IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                host = New Control()
                                host.CreateControl()
                                Dim unused = host.Handle
                                Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                                AddHandler timer.Tick, AddressOf Answer
                                timer.Start()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                SyncLock Messages
                    Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                End SyncLock
                f.Close()
                Continue For
            End If
            Dim act As Action(Of Form) = Nothing
            SyncLock pending
                Dim i = pending.FindIndex(Function(p) p.Key Is f.GetType())
                If i >= 0 AndAlso f.Visible Then
                    act = pending(i).Value
                    pending.RemoveAt(i)
                End If
            End SyncLock
            ' Run after this tick, so that the timer can answer message boxes the action opens.
            If act IsNot Nothing Then host.BeginInvoke(act, f)
        Next
    End Sub

    ''' <summary>Runs the action on the forms' thread and waits for it.</summary>
    Public Sub Run(ByVal action As Action)
        Start()
        Dim err As Exception = Nothing
        host.Invoke(New MethodInvoker(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              err = ex
                                          End Try
                                      End Sub))
        If err IsNot Nothing Then Throw New Exception(err.ToString())
    End Sub

    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        Dim result As T = Nothing
        Run(Sub() result = f())
        Return result
    End Function

    ''' <summary>The next time a form of type T is open, the action answers it.</summary>
    Public Sub OnDialog(Of T As Form)(ByVal action As Action(Of T))
        OnDialog(GetType(T), Sub(f) action(DirectCast(f, T)))
    End Sub

    Public Sub OnDialog(ByVal formType As Type, ByVal action As Action(Of Form))
        SyncLock pending
            pending.Add(New KeyValuePair(Of Type, Action(Of Form))(formType, action))
        End SyncLock
    End Sub

    ''' <summary>Lets the forms' timers run for the given time.</summary>
    Public Sub Wait(ByVal ms As Integer)
        Thread.Sleep(ms)
        Run(Sub() Application.DoEvents())
    End Sub

    Public Function TakeMessages() As List(Of String)
        SyncLock Messages
            Dim l = Messages.ToList()
            Messages.Clear()
            Return l
        End SyncLock
    End Function

    ''' <summary>The program's main form, shown as the program shows it.</summary>
    Public Function Main() As LEDCross.frmMain
        Return Run(Function()
                       Dim m = LEDCross.My.MyProject.Forms.frmMain
                       If Not m.Visible Then m.Show()
                       Return m
                   End Function)
    End Function

    ''' <summary>Raises a control's event the way user input does (OnGotFocus, OnLostFocus, OnKeyDown).</summary>
    Public Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub
End Module
