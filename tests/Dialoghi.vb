''' <summary>Answers the program's dialogs in the tests that open them.</summary>
Friend Module Dialoghi

    ''' <summary>
    ''' Runs apri, which shows the dialog and waits for it, and runs azione on the dialog once it is
    ''' up, from the window it is opened from (as Main is); returns whether that window takes input
    ''' again afterwards. A message of the program waiting for a click is closed, so the test fails
    ''' rather than waits.
    ''' </summary>
    Friend Function Rispondi(ByVal dialogo As Form, ByVal azione As Action, ByVal apri As Action) As Boolean
        Dim fatto As Boolean
        Dim attesa As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler attesa.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If f.GetType().Name.Contains("MessageBox") Then f.Close()
                                    Next
                                    If Not fatto AndAlso dialogo.Visible Then
                                        fatto = True
                                        azione()
                                    End If
                                End Sub
        Dim chiamante As New Form
        chiamante.Show()
        apri()
        attesa.Dispose()
        Rispondi = chiamante.Enabled
        chiamante.Dispose()
    End Function

    ''' <summary>Sets a private field of Main, as its own steps set it before a phase.</summary>
    Friend Sub Imposta(ByVal frm As SOLTEVO.Main, ByVal nome As String, ByVal valore As String)
        GetType(SOLTEVO.Main).GetField(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, valore)
    End Sub

    ''' <summary>
    ''' Runs a private method of Main and returns its result; a message of the program waiting for
    ''' a click is closed.
    ''' </summary>
    Friend Function Esegui(ByVal frm As SOLTEVO.Main, ByVal nome As String, ByVal ParamArray argomenti As Object()) As Object
        Dim attesa As New Timer With {.Interval = 500, .Enabled = True}
        AddHandler attesa.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList().ForEach(Sub(f) f.Close())
        Esegui = GetType(SOLTEVO.Main).GetMethod(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, argomenti)
        attesa.Dispose()
    End Function

    ''' <summary>Raises the Click event of a control that has no PerformClick, as a mouse click does.</summary>
    Friend Sub Clicca(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

End Module
