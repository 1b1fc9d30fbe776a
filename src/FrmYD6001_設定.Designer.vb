<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmYD6001_設定
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblプリンター = New System.Windows.Forms.Label
        Me.cboプリンター = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblプリンター
        '
        Me.lblプリンター.AutoSize = True
        Me.lblプリンター.Location = New System.Drawing.Point(16, 22)
        Me.lblプリンター.Name = "lblプリンター"
        Me.lblプリンター.Text = "プリンター:"
        '
        'cboプリンター
        '
        Me.cboプリンター.Location = New System.Drawing.Point(100, 18)
        Me.cboプリンター.Name = "cboプリンター"
        Me.cboプリンター.Size = New System.Drawing.Size(300, 20)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(224, 60)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 28)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(316, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 28)
        Me.btnCancel.Text = "キャンセル"
        '
        'FrmYD6001_設定
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 104)
        Me.Controls.Add(Me.lblプリンター)
        Me.Controls.Add(Me.cboプリンター)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmYD6001_設定"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "YD6001 設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblプリンター As System.Windows.Forms.Label
    Friend WithEvents cboプリンター As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
