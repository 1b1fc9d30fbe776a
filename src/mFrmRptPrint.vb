''' <summary>
''' Runs the report for the chosen type and, by gintPrintType, shows it (1), prints it (2) or
''' exports it as PDF (3). Types 1 to 5 use RptYD6001_Out, 6 and 7 RptYD6001A_Out.
''' </summary>
Public Class mFrmRptPrint
    ''' <summary>
    ''' The document of the last run, kept for the preview (and for reading back its pages).
    ''' </summary>
    Friend mDocument As DataDynamics.ActiveReports.Document

    '**************************************************************
    '****             初期処理                                 ****
    '**************************************************************
    Private Sub mFrmRptPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim rpt As DataDynamics.ActiveReports.ActiveReport

        Me.Text = Replace(Replace(gHeaderTitle, "　", ""), " ", "")

        '帳票作成
        Select Case gintRbn1_Type
            Case 6, 7
                rpt = New RptYD6001A_Out
            Case Else
                rpt = New RptYD6001_Out
        End Select
        rpt.Run()
        mDocument = rpt.Document

        Select Case gintPrintType
            Case 1
                'プレビュー
                Me.Viewer1.Document = mDocument
                Me.Bounds = Screen.PrimaryScreen.WorkingArea
                Me.WindowState = FormWindowState.Maximized
            Case 2
                '印字
                mDocument.Print(fncプリンター名_Get())
                Me.Close()
            Case 3
                'ＰＤＦ書出し
                Dim pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                pdf.Export(mDocument, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' The screen definition's printer, else the settings' printer, else the default printer
    ''' (may be "" when the machine has none).
    ''' </summary>
    Private Function fncプリンター名_Get() As String
        If gstrPrinterNm <> "" Then Return gstrPrinterNm
        If gstrIniプリンター <> "" Then Return gstrIniプリンター
        Try
            Return New System.Drawing.Printing.PrinterSettings().PrinterName
        Catch ex As Exception
            Return ""
        End Try
    End Function

    '**************************************************************
    '****             キー操作                                 ****
    '**************************************************************
    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape, Keys.F1
                'ESC・F1で閉じる
                Me.Close()
            Case Keys.PageDown
                Me.Viewer1.ShowPage(Me.Viewer1.PageIndex + 1)
            Case Keys.PageUp
                Me.Viewer1.ShowPage(Me.Viewer1.PageIndex - 1)
        End Select
    End Sub
End Class
