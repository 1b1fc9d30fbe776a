' Stand-in for the company's print-range screen Frmプリント範囲 (outside code that can't be had),
' which carries the whole UI of YD6001: it lays itself out from the definitions the program hands
' it, raises the program's events, checks what is typed and looks up the names of codes in the
' masters. Only the members YD6001 uses.
Imports System.Data.OracleClient
Imports System.Reflection

Namespace Frmプリント範囲
    Public Class mFrmプリント範囲
        Inherits Form

        Public Structure Command項目
            Public mstrConnand As String
        End Structure

        Public Structure チェックボックス項目
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
            Public mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag As Boolean
            Public mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
            Public mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X As Integer
            Public mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
            Public mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y As Integer
            Public mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
            Public mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4 As String
            Public mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
            Public mblnchkNm1_Chk, mblnchkNm2_Chk, mblnchkNm3_Chk, mblnchkNm4_Chk As Boolean
            Public mblnchkNm5_Chk, mblnchkNm6_Chk, mblnchkNm7_Chk, mblnchkNm8_Chk As Boolean
        End Structure

        Public Structure 項目
            Public mstrName As String
            Public mintFlag, mintKey, mintPosX, mintPosY, mintIndex, mintTabStop, mintHome, mintOrder As Integer
            Public mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mstrInitFrom, mstrInitTo As String
            Public mlngInitFrom, mlngInitTo As Long
            Public mintNnsMaxByte, mintCopyFlag As Integer
            Public mstrMemo1, mstrMemo2 As String
        End Structure

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        ''' <summary>Asks for the operator code on F13; a test may answer it in place of a person.</summary>
        Public Shared gfncInput As Func(Of String, String) = Function(strPrompt) InputBox(strPrompt, "担当者")

        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String
        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 項目
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        ''' <summary>True while a typed code or date is wrong.</summary>
        Public mblnERR_On As Boolean
        Public gblnSNAME_Home_get As Boolean
        Public glngIni担当者 As Long

        Public CntHP As New cntHeadPanel
        Public CntFP As New cntFkeyPanel.cntFkeyPanel

        Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8 As New RadioButton
        Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8 As New RadioButton
        Public rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As New RadioButton
        Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8 As New CheckBox
        Public chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8 As New CheckBox

        ' The range items 1 to 23, each a label, From and To boxes, から, the names of the codes and a note.
        Public lbl店舗, lbl店舗から, lbl店舗NmFrom, lbl店舗NmTo, lbl店舗Note As New Label
        Public lbl年月, lbl年月から, lbl年月NmFrom, lbl年月NmTo, lbl年月Note As New Label
        Public lbl日付, lbl日付から, lbl日付NmFrom, lbl日付NmTo, lbl日付Note As New Label
        Public lbl大分類, lbl大分類から, lbl大分類NmFrom, lbl大分類NmTo, lbl大分類Note As New Label
        Public lbl分類, lbl分類から, lbl分類NmFrom, lbl分類NmTo, lbl分類Note As New Label
        Public lbl部門, lbl部門から, lbl部門NmFrom, lbl部門NmTo, lbl部門Note As New Label
        Public lbl仕入先, lbl仕入先から, lbl仕入先NmFrom, lbl仕入先NmTo, lbl仕入先Note As New Label
        Public lblメーカー, lblメーカーから, lblメーカーNmFrom, lblメーカーNmTo, lblメーカーNote As New Label
        Public lbl商品, lbl商品から, lbl商品NmFrom, lbl商品NmTo, lbl商品Note As New Label
        Public lbl得意先, lbl得意先から, lbl得意先NmFrom, lbl得意先NmTo, lbl得意先Note As New Label
        Public lbl担当者, lbl担当者から, lbl担当者NmFrom, lbl担当者NmTo, lbl担当者Note As New Label
        Public lblクラス, lblクラスから, lblクラスNmFrom, lblクラスNmTo, lblクラスNote As New Label
        Public lbl委託, lbl委託から, lbl委託NmFrom, lbl委託NmTo, lbl委託Note As New Label
        Public lblレポート, lblレポートから, lblレポートNmFrom, lblレポートNmTo, lblレポートNote As New Label
        Public lblレジ, lblレジから, lblレジNmFrom, lblレジNmTo, lblレジNote As New Label
        Public lbl品番, lbl品番から, lbl品番NmFrom, lbl品番NmTo, lbl品番Note As New Label
        Public lblカラー, lblカラーから, lblカラーNmFrom, lblカラーNmTo, lblカラーNote As New Label
        Public lblサイズ, lblサイズから, lblサイズNmFrom, lblサイズNmTo, lblサイズNote As New Label
        Public lbl季節, lbl季節から, lbl季節NmFrom, lbl季節NmTo, lbl季節Note As New Label
        Public lbl年月日, lbl年月日から, lbl年月日NmFrom, lbl年月日NmTo, lbl年月日Note As New Label
        Public lbl年月日２, lbl年月日２から, lbl年月日２NmFrom, lbl年月日２NmTo, lbl年月日２Note As New Label
        Public lbl年月日３, lbl年月日３から, lbl年月日３NmFrom, lbl年月日３NmTo, lbl年月日３Note As New Label
        Public lbl年月日４, lbl年月日４から, lbl年月日４NmFrom, lbl年月日４NmTo, lbl年月日４Note As New Label
        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To As New NnsTextBox.NnsTextBox
        Public txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To As New NnsTextBox.NnsTextBox
        Public txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo As New NnsTextBox.NnsTextBox
        Public txt品番From, txt品番To, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo As New NnsTextBox.NnsTextBox
        Public txt季節From, txt季節To, txt年月日From, txt年月日To, txt年月日２From, txt年月日２To As New NnsTextBox.NnsTextBox
        Public txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As New NnsTextBox.NnsTextBox
        Public cbo店舗From, cbo店舗To, cbo分類From, cbo分類To, cbo部門From, cbo部門To, cbo仕入先From, cbo仕入先To As New ComboBox

        ' The selection lists that replace From/To for an item whose flag is 10 or 11.
        Public gFrm店舗選択 As New cnt店舗選択
        Public gFrm部門選択 As New cnt部門選択
        Public gFrm仕入選択 As New cnt仕入選択
        Public gFrmメーカー選択 As New cntメーカー選択
        Public gFrm季節選択 As New cnt季節選択

        Private Shared ReadOnly mstr項目() As String = {"", "店舗", "年月", "日付", "大分類", "分類", "部門", "仕入先", "メーカー", "商品",
            "得意先", "担当者", "クラス", "委託", "レポート", "レジ", "品番", "カラー", "サイズ", "季節", "年月日", "年月日２", "年月日３", "年月日４"}
        Private ReadOnly mrbn(3)() As RadioButton
        Private ReadOnly mchk(2)() As CheckBox
        Private ReadOnly mgbx(5) As GroupBox
        Private ReadOnly mtxtErr As New HashSet(Of TextBox)

        Public Sub New()
            Text = ""
            KeyPreview = True
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(1010, 700)
            Font = New Font("IPAGothic", 9.0!)
            BackColor = Color.FromArgb(224, 224, 224)
            mrbn(1) = {Nothing, rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8}
            mrbn(2) = {Nothing, rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8}
            mrbn(3) = {Nothing, rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8}
            mchk(1) = {Nothing, chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8}
            mchk(2) = {Nothing, chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8}
            CntHP.Dock = DockStyle.Top
            CntFP.Dock = DockStyle.Bottom
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            AddHandler CntFP.FkeyClick, AddressOf subFkey_Press
            For intG As Integer = 1 To 5
                mgbx(intG) = New GroupBox With {.Visible = False}
                Controls.Add(mgbx(intG))
                For intN As Integer = 1 To 8
                    Dim intNo = intN, intGrp = intG
                    Dim ctl As ButtonBase = If(intG <= 3, CType(mrbn(intG)(intN), ButtonBase), mchk(intG - 3)(intN))
                    ctl.AutoSize = True
                    mgbx(intG).Controls.Add(ctl)
                    If intG <= 3 Then
                        AddHandler mrbn(intG)(intN).CheckedChanged, Sub(s, ev) If CType(s, RadioButton).Checked Then subRbnChg(intGrp, intNo)
                    Else
                        AddHandler mchk(intG - 3)(intN).CheckedChanged, Sub(s, ev) subChkChg(intGrp - 3, intNo)
                    End If
                Next
            Next
            For intI As Integer = 1 To 23
                Dim intItem = intI
                For Each ctl As Control In fnc項目Controls(intI)
                    If ctl Is Nothing Then Continue For
                    ctl.Visible = False
                    If TypeOf ctl Is Label Then CType(ctl, Label).AutoSize = True
                    Controls.Add(ctl)
                Next
                For intFT As Integer = 0 To 1
                    Dim txt = fncTxt(intI, intFT), intE = intI * 2 - 1 + intFT
                    AddHandler txt.Enter, Sub() RaiseEvent Frmプリント範囲_Got(intE)
                    AddHandler txt.TextChanged, Sub() RaiseEvent Frmプリント範囲_Txtchg(intE)
                    AddHandler txt.KeyPress, Sub() RaiseEvent Frmプリント範囲_TxtIn(intE)
                    AddHandler txt.Leave, Sub(s, ev) subTxt_Lost(intItem, CType(s, TextBox), intE)
                    Dim cbo = CType(fncField("cbo" & mstr項目(intI) & If(intFT = 0, "From", "To")), ComboBox)
                    If cbo IsNot Nothing Then
                        cbo.DropDownStyle = ComboBoxStyle.DropDownList
                        cbo.Width = 20
                        cbo.DropDownWidth = 220
                        AddHandler cbo.SelectionChangeCommitted, Sub(s, ev) txt.Text = Split(CType(s, ComboBox).Text, " ")(0)
                    End If
                Next
            Next
            For Each lst As cntSelectList In {gFrm店舗選択, gFrm部門選択, gFrm仕入選択, gFrmメーカー選択, gFrm季節選択}
                lst.Visible = False
                Controls.Add(lst)
            Next
            AddHandler gFrm季節選択.Enter, Sub() RaiseEvent Frmプリント範囲_Got(105)
        End Sub

        ''' <summary>A member of this form by name, or Nothing.</summary>
        Private Function fncField(ByVal strName As String) As Object
            Dim fld = GetType(mFrmプリント範囲).GetField(strName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            Return If(fld Is Nothing, Nothing, fld.GetValue(Me))
        End Function

        Private Function fncTxt(ByVal intI As Integer, ByVal intFT As Integer) As TextBox
            Return CType(fncField("txt" & mstr項目(intI) & If(intFT = 0, "From", "To")), TextBox)
        End Function

        Private Function fnc項目Controls(ByVal intI As Integer) As Control()
            Dim strNm = mstr項目(intI)
            Return {fncField("lbl" & strNm), fncTxt(intI, 0), fncField("cbo" & strNm & "From"), fncField("lbl" & strNm & "NmFrom"),
                    fncField("lbl" & strNm & "から"), fncTxt(intI, 1), fncField("cbo" & strNm & "To"), fncField("lbl" & strNm & "NmTo"),
                    fncField("lbl" & strNm & "Note")}
        End Function

        ''' <summary>The value of a definition member by name, e.g. mblnchkNm3Flag.</summary>
        Private Shared Function fnc定義(ByVal udt As チェックボックス項目, ByVal strName As String) As Object
            Return GetType(チェックボックス項目).GetField(strName).GetValue(udt)
        End Function

        Private Shared Function fnc日付項目(ByVal udt As 項目) As Boolean
            Return udt.mintNoteFlag = 2
        End Function

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            glngIni担当者 = Val(gobjCommDB.Xml初期設定.Xml担当者)
            '項目
            For intI As Integer = 1 To 23
                Dim udt = gudt項目Data(intI)
                Dim ctls = fnc項目Controls(intI)
                Dim intX = udt.mintPosX, intW = Math.Max(50, udt.mintNnsMaxByte * 9 + 10)
                ctls(0).Text = udt.mstrName.Trim()
                ctls(8).Text = If(udt.mstrNoteContents, "").Trim()
                ctls(4).Text = "～"
                For Each intC In {0, 1, 2, 3, 4, 5, 6, 7, 8}
                    If ctls(intC) Is Nothing Then Continue For
                    Dim intWidth = If(intC = 1 OrElse intC = 5, intW, If(intC = 3 OrElse intC = 7, 110, If(intC = 0, 110, ctls(intC).Width)))
                    ctls(intC).SetBounds(intX, udt.mintPosY, intWidth, ctls(intC).Height)
                    intX += intWidth + 4
                Next
                For intFT As Integer = 0 To 1
                    Dim txt = fncTxt(intI, intFT)
                    If fnc日付項目(udt) Then
                        txt.Text = Format(Now, If(intI = 2, "yyyy/MM", "yyyy/MM/dd"))
                    ElseIf intI = 16 Then
                        txt.Text = If(intFT = 0, udt.mstrInitFrom, udt.mstrInitTo).Trim()
                    Else
                        txt.Text = CStr(If(intFT = 0, udt.mlngInitFrom, udt.mlngInitTo))
                    End If
                    Dim cbo = TryCast(ctls(2 + intFT * 4), ComboBox)
                    If cbo IsNot Nothing Then cbo.Items.AddRange(fncコード一覧(intI))
                Next
                Dim lst = fnc選択List(intI)
                If lst IsNot Nothing AndAlso (udt.mintFlag = 10 OrElse udt.mintFlag = 11) Then
                    ctls(0).Visible = True
                    lst.SetBounds(udt.mintPosX + 114, udt.mintPosY, 260, 90)
                    lst.Visible = True
                    If intI <> 19 Then lst.subLoad(Me)
                    Continue For
                End If
                For intC As Integer = 0 To 8
                    If ctls(intC) IsNot Nothing Then ctls(intC).Visible = udt.mintFlag = 1 AndAlso (intC < 4 OrElse udt.mintToTxtFlag = 1 OrElse intC = 8)
                Next
                subName_Disp(intI)
            Next
            'ラジオボックス・チェックボックス
            For intG As Integer = 1 To 5
                Dim udt = If(intG <= 3, gudtラジオボックス項目Data(intG), gudtチェックボックス項目Data(intG - 3))
                mgbx(intG).Text = If(udt.mstrGbxNm, "").Trim()
                mgbx(intG).SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
                mgbx(intG).Visible = udt.mintFlag = 1
                For intN As Integer = 1 To 8
                    Dim ctl = mgbx(intG).Controls(intN - 1)
                    ctl.Text = fnc定義(udt, "mstrchkNm" & intN)
                    ctl.Location = New Point(fnc定義(udt, "mintchkNm" & intN & "_X"), fnc定義(udt, "mintchkNm" & intN & "_Y"))
                    ctl.Visible = fnc定義(udt, "mblnchkNm" & intN & "Flag")
                Next
            Next
            ' The check boxes are ticked before the options, so the program's Rbn1Chg has the last word on them.
            For Each intG As Integer In {4, 5, 1, 2, 3}
                Dim udt = If(intG <= 3, gudtラジオボックス項目Data(intG), gudtチェックボックス項目Data(intG - 3))
                For intN As Integer = 1 To 8
                    If fnc定義(udt, "mblnchkNm" & intN & "_Chk") Then CType(mgbx(intG).Controls(intN - 1), Object).Checked = True
                Next
            Next
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        Private Sub subRbnChg(ByVal intG As Integer, ByVal intN As Integer)
            Select Case intG
                Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intN)
                Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intN)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intN)
            End Select
        End Sub

        Private Sub subChkChg(ByVal intG As Integer, ByVal intN As Integer)
            If intG = 1 Then RaiseEvent Frmプリント範囲_Chk1Chg(intN) Else RaiseEvent Frmプリント範囲_Chk2chg(intN)
        End Sub

        ''' <summary>Enables the function keys as Fkey says.</summary>
        Public Sub subFkey_Function()
            For intI As Integer = 1 To 24
                CntFP.mbtnKey(intI).Enabled = Fkey(intI)
            Next
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Press(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>Key n pressed or clicked: F13 changes the operator here, the others go to the program.</summary>
        Public Sub subFkey_Press(ByVal intKey As Integer)
            If Not Fkey(intKey) Then Return
            If intKey = 13 Then
                sub担当者変更()
            Else
                RaiseEvent Frmプリント範囲_Out(intKey)
            End If
        End Sub

        Private Sub sub担当者変更()
            Dim strCd = gfncInput("担当者コードを入力してください。")
            Dim lngCd As Long
            If Not Long.TryParse(strCd, lngCd) OrElse
               mcnnMate.Scalar("SELECT nm FROM tanto WHERE kaisya = @p0 AND tanto = @p1", CInt(gobjCommDB.Xml初期設定.Xml会社), lngCd) Is Nothing Then
                CntFP.mcntFPstrMsg = "担当者コードが正しくありません。"
            Else
                glngIni担当者 = lngCd
                CntHP.mcntHP_NAME(8) = Format(lngCd, "00000")
                CntHP.mcntHP_Disp()
                CntFP.mcntFPstrMsg = ""
            End If
            CntFP.cntsubFP_Disp(5)
        End Sub

        ''' <summary>Checks a From/To box when it loses focus: a date must be a date, a code within the item's bounds.</summary>
        Private Sub subTxt_Lost(ByVal intI As Integer, ByVal txt As TextBox, ByVal intE As Integer)
            If mblnChk_Cancel Then
                RaiseEvent Frmプリント範囲_Lost(intE)
                Return
            End If
            Dim udt = gudt項目Data(intI)
            Dim blnOK As Boolean = True
            Dim lngCd As Long
            If fnc日付項目(udt) Then
                blnOK = IsDate(txt.Text)
                If blnOK Then txt.Text = Format(CDate(txt.Text), If(intI = 2, "yyyy/MM", "yyyy/MM/dd"))
            ElseIf intI <> 16 Then
                blnOK = Long.TryParse(txt.Text, lngCd) AndAlso lngCd >= udt.mlngInitFrom AndAlso lngCd <= udt.mlngInitTo
            End If
            If blnOK Then mtxtErr.Remove(txt) Else mtxtErr.Add(txt)
            mblnERR_On = mtxtErr.Count > 0
            CntFP.mcntFPstrMsg = If(blnOK, "", If(udt.mstrMemo1, "").Trim())
            CntFP.cntsubFP_Disp(5)
            subName_Disp(intI)
            RaiseEvent Frmプリント範囲_Lost(intE)
        End Sub

        Private Sub subName_Disp(ByVal intI As Integer)
            For intFT As Integer = 0 To 1
                Dim lbl = CType(fncField("lbl" & mstr項目(intI) & If(intFT = 0, "NmFrom", "NmTo")), Label)
                Dim lngCd As Long
                If Long.TryParse(fncTxt(intI, intFT).Text, lngCd) Then lbl.Text = fnc名称(intI, lngCd) Else lbl.Text = ""
            Next
        End Sub

        ' Master tables behind the items that have names: item -> (table, code column).
        Private Shared ReadOnly mstrMaster As New Dictionary(Of Integer, String()) From {
            {1, {"tenpo", "tenpo"}}, {5, {"bunri", "bunri"}}, {6, {"bumon", "bumon"}}, {7, {"siire", "siire"}},
            {8, {"maker", "maker"}}, {17, {"tengyo", "tengyo"}}, {19, {"kisetu", "kisetu"}}}

        Private Function fnc名称(ByVal intI As Integer, ByVal lngCd As Long) As String
            If Not mstrMaster.ContainsKey(intI) OrElse mcnnMate Is Nothing Then Return ""
            Dim strM = mstrMaster(intI)
            Dim obj = mcnnMate.Scalar("SELECT nm FROM " & strM(0) & " WHERE kaisya = @p0 AND " & strM(1) & " = @p1",
                                      CInt(gobjCommDB.Xml初期設定.Xml会社), lngCd)
            Return If(obj Is Nothing, "", CStr(obj))
        End Function

        ''' <summary>The codes and names of an item's master, "code name" each.</summary>
        Friend Function fncコード一覧(ByVal intI As Integer) As Object()
            If Not mstrMaster.ContainsKey(intI) OrElse mcnnMate Is Nothing Then Return {}
            Dim strM = mstrMaster(intI)
            Dim dtb = mcnnMate.Table("SELECT " & strM(1) & " AS cd, nm FROM " & strM(0) & " WHERE kaisya = @p0 ORDER BY 1",
                                     CInt(gobjCommDB.Xml初期設定.Xml会社))
            Return dtb.Rows.Cast(Of DataRow).Select(Function(r) CObj(r("cd") & " " & r("nm"))).ToArray()
        End Function

        Private Function fnc選択List(ByVal intI As Integer) As cntSelectList
            Select Case intI
                Case 1 : Return gFrm店舗選択
                Case 6 : Return gFrm部門選択
                Case 7 : Return gFrm仕入選択
                Case 8 : Return gFrmメーカー選択
                Case 19 : Return gFrm季節選択
            End Select
            Return Nothing
        End Function

        ''' <summary>Loads the season selection list.</summary>
        Public Sub Sub季節自由選択()
            gFrm季節選択.subLoad(Me)
        End Sub

        Public Function fncTenpo_Nm_Get(ByVal intCd As Integer) As String
            Return fnc名称(1, intCd)
        End Function

        Public Function fncBunri_Nm_Get(ByVal intCd As Integer) As String
            Return fnc名称(5, intCd)
        End Function

        Public Function fncBumon_Nm_Get(ByVal intCd As Integer) As String
            Return fnc名称(6, intCd)
        End Function

        Public Function fncSiire_Nm_Get(ByVal intCd As Integer) As String
            Return fnc名称(7, intCd)
        End Function

        Public Function fncmaker_Nm_Get(ByVal lngCd As Long) As String
            Return fnc名称(8, lngCd)
        End Function

        ''' <summary>In this program the カラー item carries the store level (TENGYO).</summary>
        Public Function fncColor_Nm_Get(ByVal lngCd As Long) As String
            Return fnc名称(17, lngCd)
        End Function
    End Class

    ''' <summary>The header: title, system, version, store, terminal, operator and printer.</summary>
    Public Class cntHeadPanel
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private ReadOnly mlblTitle As New Label With {.Dock = DockStyle.Left, .AutoSize = True, .Font = New Font("IPAGothic", 16.0!, FontStyle.Bold), .ForeColor = Color.Navy}
        Private ReadOnly mlblInfo As New Label With {.Dock = DockStyle.Right, .Width = 560, .Padding = New Padding(0, 0, 12, 0), .TextAlign = ContentAlignment.MiddleRight}

        Public Sub New()
            Height = 56
            BackColor = Color.FromArgb(200, 220, 240)
            Controls.Add(mlblTitle)
            Controls.Add(mlblInfo)
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblInfo.Text = mcntHP_NAME(1) & "  " & mcntHP_NAME(2) & vbCrLf &
                            mcntHP_NAME(3) & mcntHP_NAME(4) & "  " & mcntHP_NAME(5) & mcntHP_NAME(6) & "  " & mcntHP_NAME(7) & mcntHP_NAME(8) & vbCrLf &
                            mcntHP_NAME(9) & mcntHP_NAME(10) & "  " & mcntHP_NAME(11)
        End Sub
    End Class

    ''' <summary>A list of a master's codes to tick, in place of From/To.</summary>
    Public MustInherit Class cntSelectList
        Inherits CheckedListBox

        Protected MustOverride ReadOnly Property mintItem As Integer
        Protected mlngCd() As Long = {}

        Public Sub New()
            CheckOnClick = True
            AddHandler ItemCheck, Sub(s, ev) BeginInvoke(New MethodInvoker(AddressOf subSet))
        End Sub

        Friend Sub subLoad(ByVal frm As mFrmプリント範囲)
            Items.Clear()
            Dim objItems = frm.fncコード一覧(mintItem)
            Items.AddRange(objItems)
            mlngCd = objItems.Select(Function(o) CLng(Split(CStr(o), " ")(0))).ToArray()
            subSet()
        End Sub

        ''' <summary>Copies the ticks into the list's SET array.</summary>
        Protected MustOverride Sub subSet()
    End Class

    Public Class cnt店舗選択
        Inherits cntSelectList
        Public Structure TENPO_SET
            Public blnTSEL As Boolean
            Public intCd As Integer
        End Structure
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As TENPO_SET = {}
        Protected Overrides ReadOnly Property mintItem As Integer = 1
        Protected Overrides Sub subSet()
            mintTenpo_Max = Items.Count
            mudtTENPO_SET = mlngCd.Select(Function(c, i) New TENPO_SET With {.intCd = c, .blnTSEL = GetItemChecked(i)}).ToArray()
        End Sub
    End Class

    Public Class cnt部門選択
        Inherits cntSelectList
        Public Structure BUMON_SET
            Public blnBSEL As Boolean
            Public intCd As Integer
        End Structure
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As BUMON_SET = {}
        Protected Overrides ReadOnly Property mintItem As Integer = 6
        Protected Overrides Sub subSet()
            mintBumon_Max = Items.Count
            mudtBUMON_SET = mlngCd.Select(Function(c, i) New BUMON_SET With {.intCd = c, .blnBSEL = GetItemChecked(i)}).ToArray()
        End Sub
    End Class

    Public Structure SEL_SET
        Public blnSEL As Boolean
        Public intCd As Long
    End Structure

    Public Class cnt仕入選択
        Inherits cntSelectList
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As SEL_SET = {}
        Protected Overrides ReadOnly Property mintItem As Integer = 7
        Protected Overrides Sub subSet()
            mintSiire_Max = Items.Count
            mudtSiire_SET = mlngCd.Select(Function(c, i) New SEL_SET With {.intCd = c, .blnSEL = GetItemChecked(i)}).ToArray()
        End Sub
    End Class

    Public Class cntメーカー選択
        Inherits cntSelectList
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As SEL_SET = {}
        Protected Overrides ReadOnly Property mintItem As Integer = 8
        Protected Overrides Sub subSet()
            mintmaker_Max = Items.Count
            mudtmaker_SET = mlngCd.Select(Function(c, i) New SEL_SET With {.intCd = c, .blnSEL = GetItemChecked(i)}).ToArray()
        End Sub
    End Class

    Public Class cnt季節選択
        Inherits cntSelectList
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As SEL_SET = {}
        Protected Overrides ReadOnly Property mintItem As Integer = 19
        Protected Overrides Sub subSet()
            mintKisetu_Max = Items.Count
            mudtKISETU_SET = mlngCd.Select(Function(c, i) New SEL_SET With {.intCd = c, .blnSEL = GetItemChecked(i)}).ToArray()
        End Sub
    End Class
End Namespace
