' Test helpers: a temporary registry, and a timer that answers the dialogs a click opens.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Ui
    Private registryFolder As String

    ''' <summary>Points Mono's registry at a temporary folder (once) and removes the licence key there.</summary>
    Sub UseEmptyRegistry()
        If registryFolder Is Nothing Then
            registryFolder = IO.Path.Combine(IO.Path.GetTempPath(), "ph-registry-" & Guid.NewGuid().ToString("N"))
            IO.Directory.CreateDirectory(registryFolder)
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registryFolder)
        End If
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\Memo", False)
    End Sub

    ''' <summary>
    ''' Starts a timer that hands the first shown form matching find to reply at each tick, so
    ''' reply must close it. Dispose the timer after the call that shows the form.
    ''' </summary>
    Function Answer(find As Func(Of Form, Boolean), reply As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                Dim f = Application.OpenForms.Cast(Of Form)().ToList().FirstOrDefault(Function(x) x.Visible AndAlso find(x))
                If f IsNot Nothing Then
                    reply(f)
                End If
            End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Closes the next message box, handing its text to seen.</summary>
    Function CloseMessageBox(seen As Action(Of String)) As Timer
        Return Answer(Function(f) f.GetType().Name = "MessageBoxForm",
                      Sub(f)
                          seen(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                          f.Close()
                      End Sub)
    End Function
End Module
