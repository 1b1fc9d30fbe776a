Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Ends the message loop once the main form has closed and no form is shown.
        ''' </summary>
        Private WithEvents mtmrEnd As New Timer With {.Interval = 100}

        '**************************************************************
        '****             起動処理                                 ****
        '**************************************************************
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.YD6001.mFrmYD6001
            AddHandler Me.MainForm.FormClosed, AddressOf subMainForm_Closed
        End Sub

        '**************************************************************
        '****             終了処理                                 ****
        '**************************************************************
        ''' <summary>
        ''' F1 closes the main form inside the modal print-range dialog, and Mono's message loop then
        ''' misses the end of the program; once no form is shown, the loop is told to end.
        ''' </summary>
        Private Sub subMainForm_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
            mtmrEnd.Start()
        End Sub

        Private Sub mtmrEnd_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrEnd.Tick
            For Each frm As Form In Me.OpenForms
                If frm.Visible Then Exit Sub
            Next
            mtmrEnd.Stop()
            Me.ApplicationContext.MainForm = Nothing
            Global.System.Windows.Forms.Application.ExitThread()
        End Sub
    End Class
End Namespace
