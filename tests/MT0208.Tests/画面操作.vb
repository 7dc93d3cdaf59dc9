Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one UI thread for the whole test run and works them in ticks: one
''' step a tick, a step that returns False is tried again on the next tick. A step may open a modal
''' form; the next steps then run inside its message loop. The ticks are posted from the test's
''' thread, because under Mono a message box stops its thread's timers but still takes posted calls.
''' </summary>
Public NotInheritable Class 画面操作

    Private Shared ReadOnly mctlUI As Control = fncUIスレッド()

    Private Shared Function fncUIスレッド() As Control
        Dim ctl As Control = Nothing
        Dim evtReady As New ManualResetEvent(False)
        Dim th As New Thread(Sub()
                                 ctl = New Control()
                                 Dim h As IntPtr = ctl.Handle
                                 evtReady.Set()
                                 Application.Run()
                             End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.IsBackground = True
        th.Start()
        evtReady.WaitOne()
        Return ctl
    End Function

    ''' <summary>Runs fnc on the UI thread and returns its result.</summary>
    Public Shared Function UI(Of T)(ByVal fnc As Func(Of T)) As T
        Return CType(mctlUI.Invoke(fnc), T)
    End Function

    ''' <summary>Shows the form fncStart makes, runs the steps, and returns once that form has closed.</summary>
    Public Shared Sub Run(ByVal fncStart As Func(Of Form), ParamArray stepList() As Func(Of Boolean))
        Dim evtDone As New ManualResetEvent(False)
        Dim exError As Exception = Nothing
        Dim intStep As Integer = 0
        Dim blnPosted As Boolean = False
        Dim subTick As Action =
            Sub()
                blnPosted = False
                If intStep >= stepList.Length OrElse exError IsNot Nothing Then Return
                Dim intI As Integer = intStep
                intStep += 1
                Try
                    If Not stepList(intI)() Then intStep = intI
                Catch ex As Exception
                    exError = New Exception("step " & intI & ": " & ex.Message, ex)
                    sub全部閉じる()
                End Try
            End Sub
        ' Posted, not waited for: Show runs the program's first modal screen before it returns.
        mctlUI.BeginInvoke(New Action(
            Sub()
                Try
                    Dim frm As Form = fncStart()
                    AddHandler frm.FormClosed, Sub() evtDone.Set()
                    frm.Show()
                Catch ex As Exception
                    exError = ex
                    evtDone.Set()
                End Try
            End Sub))
        Dim dtmEnd As Date = Now.AddSeconds(90)
        Do Until evtDone.WaitOne(50)
            If Now > dtmEnd Then
                mctlUI.BeginInvoke(New Action(AddressOf sub全部閉じる))
                evtDone.WaitOne(TimeSpan.FromSeconds(10))
                Throw New TimeoutException("stopped at step " & intStep & " of " & stepList.Length)
            End If
            If Not blnPosted Then
                blnPosted = True
                mctlUI.BeginInvoke(subTick)
            End If
        Loop
        If exError IsNot Nothing Then Throw exError
        Assert.True(intStep >= stepList.Length, "closed at step " & intStep & " of " & stepList.Length)
    End Sub

    Private Shared Sub sub全部閉じる()
        For Each frm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
            frm.Close()
        Next
    End Sub

    ''' <summary>The open form of type T, or Nothing.</summary>
    Public Shared Function fncForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>A step that closes the open message box (False while none is open).</summary>
    Public Shared Function fncメッセージを閉じる() As Boolean
        Dim frm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType.Name.Contains("MessageBox"))
        If frm Is Nothing Then Return False
        frm.Close()
        Return True
    End Function

End Class
