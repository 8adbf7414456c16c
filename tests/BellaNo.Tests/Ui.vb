Imports System.Collections.Concurrent
Imports System.Threading

' Runs every test body on one thread, so that the program's forms and their default instances
' keep the thread that made them, and pumps that thread's messages while a test waits.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Friend Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly worker As Thread = StartWorker()
    Private ReadOnly boxTimers As New List(Of System.Windows.Forms.Timer)

    Private Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                For Each job In work.GetConsumingEnumerable()
                                    job()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        done.WaitOne()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Runs body on the program's main form, shown as the program shows it, then closes it.</summary>
    Sub OnMainForm(ByVal body As Action(Of BellaNo.TaltetraForm))
        Run(Sub()
                Dim form = BellaNo.My.Forms.TaltetraForm
                form.Show()
                Application.DoEvents()
                Try
                    body(form)
                Finally
                    boxTimers.ForEach(Sub(timer) timer.Dispose())
                    boxTimers.Clear()
                    form.Close()
                    BellaNo.My.Forms.TaltetraForm = Nothing
                End Try
            End Sub)
    End Sub

    Sub PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim deadline = Date.Now.AddSeconds(seconds)
        While Not condition()
            If Date.Now > deadline Then Throw New TimeoutException("condition not met in " & seconds & "s")
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Does action to the program's message box once it is shown modally, or to every box
    ''' shown until the main form is closed.</summary>
    Sub WhenBoxShown(ByVal action As Action(Of BellaNo.TaltetraMessageBox), Optional ByVal everyBox As Boolean = False)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim box = BellaNo.My.Forms.TaltetraMessageBox
                                   If box.Visible Then
                                       If Not everyBox Then timer.Stop()
                                       action(box)
                                   End If
                               End Sub
        boxTimers.Add(timer)
        timer.Start()
    End Sub
End Module
