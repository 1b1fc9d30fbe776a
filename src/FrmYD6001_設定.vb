''' <summary>
''' The program's settings (F17): the printer of its reports, kept in the screen definition as
''' Xmlプリンター and read at start into gstrPrinterNm.
''' </summary>
Public Class FrmYD6001_設定

    '**************************************************************
    '****             初期処理                                 ****
    '**************************************************************
    Private Sub FrmYD6001_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cboプリンター.Items.Add(strPrinter)
        Next
        cboプリンター.Text = gstrPrinterNm
    End Sub

    '**************************************************************
    '****             設定保存                                 ****
    '**************************************************************
    ''' <summary>
    ''' Stores the printer in gstrPrinterNm and the screen definition, writes the definition file
    ''' back in Shift_JIS and shows the printer in the header.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim frmMain As mFrmYD6001 = My.Forms.mFrmYD6001
        gstrPrinterNm = cboプリンター.Text.Trim()
        frmMain.mXml画面定義.Xmlプリンター = gstrPrinterNm

        Dim objSerializer As New System.Xml.Serialization.XmlSerializer(GetType(mFrmYD6001.XmlData))
        Dim objFileStream As New System.IO.StreamWriter(gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
        objSerializer.Serialize(objFileStream, frmMain.mXml画面定義)
        objFileStream.Close()

        gFrmプリント範囲.CntHP.mcntHP_NAME(11) = gstrPrinterNm
        gFrmプリント範囲.CntHP.mcntHP_Disp()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
