''' <summary>
''' Message boxes and file dialogs are modal: a timer of the test's own thread, which ticks while
''' the code under test waits in the dialog, hands the dialog window to the test to answer it.
''' </summary>
Friend Module Dialoge

    Friend Sub BeimNaechstenDialog(antwort As Action(Of Form))
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                               If dialog Is Nothing Then Return
                               t.Dispose()
                               antwort(dialog)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Closes the next message box and returns its text, which Mono's MessageBoxForm keeps in the
    ''' field msgbox_text.
    ''' </summary>
    Friend Function MeldungSchliessen(aufruf As Action) As String
        Dim text As String = Nothing
        BeimNaechstenDialog(Sub(f)
                                text = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                f.Close()
                            End Sub)
        aufruf()
        Return text
    End Function

    ''' <summary>
    ''' Enters a name in the next file dialog and presses Open; gives the folder and the file type
    ''' that the dialog showed.
    ''' </summary>
    Friend Function DateiWaehlen(name As String, aufruf As Action) As (Ordner As String, Typ As String)
        Dim ergebnis As (Ordner As String, Typ As String) = Nothing
        BeimNaechstenDialog(Sub(f)
                                Dim felder = f.Controls.OfType(Of ComboBox)().ToList()
                                Dim typUndName = felder.Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                                ergebnis = (felder.First(Function(c) c.GetType().Name = "DirComboBox").Text, typUndName(0).Text)
                                typUndName(1).Text = name
                                f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                            End Sub)
        aufruf()
        Return ergebnis
    End Function

End Module
