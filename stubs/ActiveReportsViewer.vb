' Stand-in for the DataDynamics ActiveReports engine (a renderer, not rebuilt): the viewer
' control. It shows one page of a document at a time in a scrollable panel, with buttons and
' the PageUp/PageDown keys to move between pages.
Namespace DataDynamics.ActiveReports.Viewer

    Public Class Viewer
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Every page is drawn at a fixed 96 pixels per inch, with no zoom setting, unlike the
        ''' ActiveReports viewer, which lets the user zoom the page.
        ''' </summary>
        Private Const DPI As Single = 96
        ''' <summary>
        ''' This stub's toolbar has only the previous and next buttons and a page label, while the
        ''' ActiveReports viewer's own toolbar also offers printing and zoom.
        ''' </summary>
        Private ReadOnly mPnlTool As New System.Windows.Forms.Panel
        Private ReadOnly mBtnPrev As New System.Windows.Forms.Button
        Private ReadOnly mBtnNext As New System.Windows.Forms.Button
        Private ReadOnly mLblPage As New System.Windows.Forms.Label
        Private ReadOnly mPnlView As New System.Windows.Forms.Panel
        Private ReadOnly mPageBox As New PageBox
        Private mDocument As Global.DataDynamics.ActiveReports.Document
        Private mintPage As Integer

        Public Sub New()
            mBtnPrev.Text = "前頁"
            mBtnPrev.SetBounds(4, 4, 60, 24)
            mBtnNext.Text = "次頁"
            mBtnNext.SetBounds(68, 4, 60, 24)
            mLblPage.SetBounds(136, 8, 200, 20)
            mPnlTool.Height = 32
            mPnlTool.Dock = System.Windows.Forms.DockStyle.Top
            mPnlTool.Controls.AddRange(New System.Windows.Forms.Control() {mBtnPrev, mBtnNext, mLblPage})
            mPnlView.Dock = System.Windows.Forms.DockStyle.Fill
            mPnlView.AutoScroll = True
            mPnlView.BackColor = Color.Gray
            mPageBox.Location = New Point(8, 8)
            mPnlView.Controls.Add(mPageBox)
            Me.Controls.Add(mPnlView)
            Me.Controls.Add(mPnlTool)
            AddHandler mBtnPrev.Click, Sub() ShowPage(mintPage - 1)
            AddHandler mBtnNext.Click, Sub() ShowPage(mintPage + 1)
        End Sub

        Public Property Document As Global.DataDynamics.ActiveReports.Document
            Get
                Return mDocument
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.Document)
                mDocument = value
                ShowPage(0)
            End Set
        End Property

        ''' <summary>
        ''' Index of the page shown (0 = first).
        ''' </summary>
        Public ReadOnly Property PageIndex As Integer
            Get
                Return mintPage
            End Get
        End Property

        Public Sub ShowPage(ByVal intPage As Integer)
            If mDocument Is Nothing OrElse mDocument.Pages.Count = 0 Then
                mintPage = 0
                mPageBox.Page = Nothing
                mLblPage.Text = ""
                Exit Sub
            End If
            mintPage = Math.Max(0, Math.Min(intPage, mDocument.Pages.Count - 1))
            mPnlView.AutoScrollPosition = New Point(0, 0)
            mPageBox.Page = mDocument.Pages(mintPage)
            mLblPage.Text = (mintPage + 1) & " / " & mDocument.Pages.Count
            mBtnPrev.Enabled = mintPage > 0
            mBtnNext.Enabled = mintPage < mDocument.Pages.Count - 1
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Select Case keyData
                Case System.Windows.Forms.Keys.PageDown
                    ShowPage(mintPage + 1)
                    Return True
                Case System.Windows.Forms.Keys.PageUp
                    ShowPage(mintPage - 1)
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        ''' <summary>
        ''' Draws one page at screen size.
        ''' </summary>
        Private Class PageBox
            Inherits System.Windows.Forms.Control

            Private mPage As Global.DataDynamics.ActiveReports.Page

            Public Sub New()
                Me.DoubleBuffered = True
                Me.BackColor = Color.White
            End Sub

            Public Property Page As Global.DataDynamics.ActiveReports.Page
                Get
                    Return mPage
                End Get
                Set(ByVal value As Global.DataDynamics.ActiveReports.Page)
                    mPage = value
                    If mPage IsNot Nothing Then Me.Size = New Size(CInt(mPage.Width * DPI), CInt(mPage.Height * DPI))
                    Me.Invalidate()
                End Set
            End Property

            Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
                MyBase.OnPaint(e)
                If mPage IsNot Nothing Then mPage.Draw(e.Graphics, DPI)
            End Sub
        End Class
    End Class

End Namespace
