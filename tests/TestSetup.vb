' The program's modules and default forms hold shared state, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Helpers shared by the tests: the program's default forms and a pump for its messages.</summary>
Module TestSetup

    Function Forms() As Global.SelmeZo.My.MyProject.MyForms
        Return Global.SelmeZo.My.MyProject.Forms
    End Function

    ''' <summary>Runs the message loop until the condition holds or the time runs out.</summary>
    Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim till = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > till Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    ''' <summary>Clicks a button of the next form of the given type that opens, once it is shown.</summary>
    Sub ClickWhenShown(Of T As Form)(ByVal pick As Func(Of T, Button))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   If f IsNot Nothing AndAlso f.Visible Then
                                       timer.Stop()
                                       pick(f).PerformClick()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Clicks a button of the form once its own Load has ended and it is shown. The Loads that talk to
    ''' the logger pump messages while they wait for it, so a form can be visible before it is filled.
    ''' </summary>
    Sub ClickAfterLoad(Of T As Form)(ByVal form As T, ByVal pick As Func(Of T, Button))
        Dim loaded = False
        Dim onLoad As EventHandler = Sub() loaded = True
        AddHandler form.Load, onLoad
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   If loaded AndAlso form.Visible Then
                                       timer.Stop()
                                       RemoveHandler form.Load, onLoad
                                       pick(form).PerformClick()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Raises a control's Leave event, as moving the focus away from it does.</summary>
    Sub RaiseLeave(ByVal control As Control)
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub
End Module
