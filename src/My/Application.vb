Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.YD6001.mFrmYD6001
            AddHandler Me.MainForm.FormClosed, AddressOf subMainForm_Closed
        End Sub

        ''' <summary>
        ''' F1 closes the main form inside the modal print-range dialog, and Mono's message loop then
        ''' misses the end of the program; once no form is shown, the loop is told to end.
        ''' </summary>
        Private Sub subMainForm_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
            Dim tmrEnd As New Timer With {.Interval = 100}
            AddHandler tmrEnd.Tick, Sub()
                                        If Me.OpenForms.Cast(Of Form)().Any(Function(frm) frm.Visible) Then Return
                                        tmrEnd.Stop()
                                        Me.ApplicationContext.MainForm = Nothing
                                        Global.System.Windows.Forms.Application.ExitThread()
                                    End Sub
            tmrEnd.Start()
        End Sub
    End Class
End Namespace
