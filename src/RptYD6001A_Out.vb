''' <summary>
''' Prints one ActiveReports detail line for each row of the shared table gdtbMain, under a group
''' header that shows the search conditions and radio choices taken from the print-range form and
''' the shared header and radio arrays. DataInitialize runs first: it fills the header labels
''' through sub検索条件設定処理, registers the unbound fields, and uses gintRbn1_Type to decide whether the
''' two rate columns are visible. FetchData then walks gdtbMain by the index mintI and copies each
''' row's codes, names and amounts into the fields until it signals EOF. Detail_Format adds a
''' bookmark and alternates the background of each printed line. GrpFKey_Format turns the footer
''' amounts into cost and margin percentages when the type is 7.
''' </summary>
Public Class RptYD6001A_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "初期処理1"

    ''' <summary>
    ''' Counts the detail lines formatted so far. Detail_Format uses whether it is even or odd to
    ''' pick the row colour, and DataInitialize resets it to 0 before any line is printed.
    ''' </summary>
    Dim i As Integer                  '処理用
    ''' <summary>
    ''' Index of the next gdtbMain row that FetchData will read. It starts at 0 and rises by one for
    ''' each fetched row.
    ''' </summary>
    Dim mintI As Integer = 0          '処理用
    ''' <summary>
    ''' Taken once, when the report object is constructed, so gdtbMain must exist and already hold
    ''' its rows before New is called. Rows added to the table after that are not fetched.
    ''' </summary>
    Dim mintDetailMax As Integer = gdtbMain.Rows.Count       'データテーブルの行数
    ''' <summary>
    ''' Current gdtbMain row, replaced on each FetchData call.
    ''' </summary>
    Dim Row As DataRow
    ''' <summary>
    ''' Store and department codes of the current row. They are kept so that the KEY value and the
    ''' total-row checks in FetchData can both use them.
    ''' </summary>
    Dim intTENPO As Integer
    Dim intBUSYO As Integer

#End Region

#Region "初期処理2"

    ''' <summary>
    ''' Runs before the first FetchData call. The order of steps matters: the header labels are
    ''' filled first, and then every unbound field is registered with Fields.Add, because the
    ''' Fields("...") lookups below and in FetchData need the field to exist already.
    ''' </summary>
    Private Sub RptYD6001A_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        ' With a total-page setting of 1, the page-number parts txtPage and Label5 are hidden,
        ' Label6 is moved to 9.66, and txtTotalPage gets SummaryRunning.All so that its running
        ' summary spans the whole report.
        If gintIniTotalPage = 1 Then
            Label6.Left = 9.66
            txtTotalPage.SummaryRunning() = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        '検索条件を設定
        sub検索条件設定処理()

        '必要なフィールドを追加します
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        ' The store and department code and name fields are rewritten on every fetch, and KEY
        ' combines both codes into one number.
        Me.Fields.Add("TENPO_CD")
        Me.Fields.Add("TENPO_NM")
        Me.Fields.Add("BUSYO_CD")
        Me.Fields.Add("BUSYO_NM")
        Me.Fields.Add("KEY")
        Me.Fields.Add("SIIRECD")
        Me.Fields.Add("JAN")
        Me.Fields.Add("NAME")
        ' UKIN, DKIN and NAME are filled from shared item values that FetchData reads after
        ' calling SubSyohn_Get. The amount fields that follow are filled from gdtbMain columns.
        Me.Fields.Add("UKIN")
        Me.Fields.Add("DKIN")
        Me.Fields.Add("URKEI")
        Me.Fields.Add("SZAIKO")
        Me.Fields.Add("SIIRE")
        Me.Fields.Add("FURI")
        Me.Fields.Add("EZAIKO")
        Me.Fields.Add("UDKEI")
        Me.Fields.Add("GENKAR")
        Me.Fields.Add("SORI")
        Me.Fields.Add("SORIR")
        ' Restarts the detail-line counter so that the first printed line gets the White
        ' background.
        i = 0

        ' These five fields are the same for the whole run, so they are set once here, and
        ' FetchData does not assign them.
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' The "#######0" pattern prints the sequence number as plain digits with at least one
        ' digit, so 0 prints as "0".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The timestamp is taken once at initialisation, so every page shows the same moment. The
        ' literal caption characters in the pattern are printed around the date and time parts.
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        ' The title is the first element of the print-range form's mcntHP_NAME.
        Fields("TITLE").Value = gFrmプリント範囲.CntHP.mcntHP_NAME(0)

        '初期の非表示設定
        lblH12.Visible = False
        lblH14.Visible = False
        lblGENKAR.Visible = False
        lblSORIR.Visible = False

        txtGENKAR.Visible = False
        txtSORIR.Visible = False

        ' Type 6 and every other type leave the rate columns hidden. This matches FetchData, which
        ' writes GENKAR and SORIR only for type 7.
        Select Case gintRbn1_Type
            Case 7
                lblH12.Visible = True
                lblH14.Visible = True
                lblGENKAR.Visible = True
                lblSORIR.Visible = True

                txtGENKAR.Visible = True
                txtSORIR.Visible = True
        End Select

    End Sub

#End Region


#Region "データフェッチ処理"

    ''' <summary>
    ''' The report engine calls this once per record. Setting EOF to False passes the current Fields
    ''' values on as one record, and setting it to True ends the data.
    ''' </summary>
    Private Sub RptYD6001A_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' Stops once mintI passes the last index. With 3 rows, indexes 0 to 2 are fetched and the
        ' call with mintI = 3 ends the report. An empty gdtbMain ends it on the first call.
        If mintI > mintDetailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' Records are taken from the shared table by position, so lines print in the table's own
        ' row order.
        Row = gdtbMain.Rows(mintI)

        ' Both columns are converted to Integer when assigned. The value 99999 marks a total row
        ' and is checked below.
        intTENPO = Row("TENPO")         '店舗
        intBUSYO = Row("BUSYO")         '部署

        ' Packs both codes into one number. Store 3 with department 12 gives 3 × 10000 + 12 =
        ' 30012. The department-total row of store 3 gives 30000 + 99999 = 129999.
        Fields("KEY").Value = intTENPO * 10000 + intBUSYO

        ' Department 99999 is the store-total row. The code label is hidden, the raw 99999 is
        ' still stored unformatted, and the name becomes the fixed store-total caption.
        If intBUSYO = 99999 Then
            lblBUSYOCD.Visible = False
            Fields("BUSYO_CD").Value = intBUSYO
            Fields("BUSYO_NM").Value = "店舗合計"
        Else
            ' Ordinary department: the code label is shown again because an earlier total row may
            ' have hidden it. The code prints as plain digits, and the name comes from
            ' fncTenpo_Nm_Get called with the department code.
            lblBUSYOCD.Visible = True
            Fields("BUSYO_CD").Value = Format(intBUSYO, "#0")
            Fields("BUSYO_NM").Value = fncTenpo_Nm_Get(intBUSYO)
        End If

        ' Store 99999 is the all-stores total row and is handled the same way as the department
        ' total above, but with the all-store caption.
        If intTENPO = 99999 Then
            lblTenpoCD.Visible = False
            Fields("TENPO_CD").Value = intTENPO
            Fields("TENPO_NM").Value = "全店合計"
        Else
            ' The store code label is shown again for ordinary stores, and the store name comes
            ' from fncColor_Nm_Get called with the store code.
            lblTenpoCD.Visible = True
            Fields("TENPO_CD").Value = Format(intTENPO, "#0")
            Fields("TENPO_NM").Value = fncColor_Nm_Get(intTENPO)
        End If


        ' The supplier and item codes go through CDec so that "#0" prints them as plain digits,
        ' with no separators and no decimals.
        Fields("SIIRECD").Value = Format(CDec(Row("SUB")), "#0")
        Fields("JAN").Value = Format(CDec(Row("ITEM")), "#0")

        ' Looks up item data by department and item. The next three fields copy gstrJAN_Name,
        ' gdecJAN_Ukin and gdecJAN_Dkin right after this call, so they reflect what the call
        ' leaves there, and the call must stay before them.
        SubSyohn_Get(intBUSYO, Row("ITEM"))

        Fields("NAME").Value = gstrJAN_Name
        Fields("UKIN").Value = gdecJAN_Ukin
        Fields("DKIN").Value = gdecJAN_Dkin


        ' Stock and movement amounts are printed for every type, with thousands separators and no
        ' decimals. For example, 1234567 prints as 1,234,567.
        Fields("SZAIKO").Value = Format(CDec(Row("SZAIKO")), "#,##0")
        Fields("SIIRE").Value = Format(CDec(Row("SIIRE")), "#,##0")
        Fields("FURI").Value = Format(CDec(Row("FURI")), "#,##0")
        Fields("EZAIKO").Value = Format(CDec(Row("EZAIKO")), "#,##0")

        '表示する退避金額を変える
        Select Case gintRbn1_Type
            ' Type 6 reuses columns. URKEI shows the UDKEI column, SORI shows ROSU, and UDKEI
            ' shows closing stock minus ROSU: EZAIKO 5000 and ROSU 300 give 4,700. GENKAR and
            ' SORIR are not assigned for this type.
            Case 6                    '原価
                Fields("URKEI").Value = Format(CDec(Row("UDKEI")), "#,##0")
                Fields("SORI").Value = Format(CDec(Row("ROSU")), "#,##0")
                Fields("UDKEI").Value = Format(CDec(Row("EZAIKO")) - CDec(Row("ROSU")), "#,##0")
            ' Type 7 prints URKEI, UDKEI and SORI from their own columns and adds the two rate
            ' columns. Any type other than 6 or 7 assigns none of these five fields.
            Case 7                    '売価
                Fields("URKEI").Value = Format(CDec(Row("URKEI")), "#,##0")
                Fields("UDKEI").Value = Format(CDec(Row("UDKEI")), "#,##0")
                ' A zero cost rate prints blank instead of 0.0%. Otherwise the stored value is
                ' taken as already being a percentage: 32.46 prints as 32.5% with the sign
                ' appended, not multiplied by 100.
                If CDec(Row("GENKAR")) = 0 Then
                    Fields("GENKAR").Value = ""
                Else
                    Fields("GENKAR").Value = Format(CDec(Row("GENKAR")), "#,##0.0") & "%"
                End If

                Fields("SORI").Value = Format(CDec(Row("SORI")), "#,##0")

                ' The margin rate follows the same rule: blank on zero, otherwise one decimal
                ' place plus a percent sign.
                If CDec(Row("SORIR")) = 0 Then
                    Fields("SORIR").Value = ""
                Else
                    Fields("SORIR").Value = Format(CDec(Row("SORIR")), "#,##0.0") & "%"
                End If

        End Select

        ' Advances only after every field is filled, so the next call reads the following row.
        mintI = mintI + 1

        eArgs.EOF = False 'Make sure you add this or the report will end! =)
    End Sub

#End Region

#Region "フォーマット処理"

    ''' <summary>
    ''' Runs as each detail line is laid out. The bookmark text joins the header captions with the
    ''' current texts of the store, department, supplier-code and item labels, which gives one
    ''' bookmark entry per printed line.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Me.Detail.AddBookmark("(" & gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1 & "：" & lblTenpoCD.Text & ")" & lblTENPONM.Text _
                            & "(" & gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3 & "：" & lblBUSYOCD.Text & ")" & lblBUSYONM.Text _
                            & "(" & gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm11 & "：" & lblSIIRECD.Text & ")" _
                            & "(" & gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm12 & "：" & lblJAN.Text & ")" & lblName.Text)

        '奇数行の色を変える
        If i Mod 2 = 0 Then
            ' The counter's parity picks the background. The first line (i = 0) is White, the
            ' second WhiteSmoke, and so on. The alternation does not restart at group breaks,
            ' because i is reset only in DataInitialize.
            Me.Detail.BackColor = Color.White
        Else
            Me.Detail.BackColor = Color.WhiteSmoke
        End If

        ' Counted after colouring so that the next line gets the other colour.
        i = i + 1
    End Sub


#End Region

#Region "フッター小計"
    ''' <summary>
    ''' Runs when the group footer is formatted. It reads the footer amounts back as Decimal and,
    ''' for type 7 only, writes the two rates from them, so the footer rates come from the footer
    ''' amounts and not from the per-row rates.
    ''' </summary>
    Private Sub GrpFKey_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFKey.Format
        '小計の処理

        Dim decURKEI As Decimal
        Dim decUDKEI As Decimal
        Dim decSORI As Decimal

        ' These boxes must hold text that CDec can read as a number when the footer formats, or
        ' the conversion raises an exception.
        decURKEI = CDec(txtURKEI.Text)
        decUDKEI = CDec(txtUDKEI.Text)
        decSORI = CDec(txtSORI.Text)

        '売価のみ計算
        Select Case gintRbn1_Type
            ' For any other type, txtGENKAR and txtSORIR are left untouched. They are hidden
            ' unless the type is 7.
            Case 7
                ' % 原価
                If decURKEI < 1 Or decUDKEI < 1 Then
                    txtGENKAR.Text = ""
                Else
                    txtGENKAR.Text = Format(decUDKEI / decURKEI, "#,##0.0%")
                End If

                '% 粗利
                If decURKEI < 1 Or decSORI < 1 Then
                    txtSORIR.Text = ""
                Else
                    txtSORIR.Text = Format(decSORI / decURKEI, "#,##0.0%")
                End If
        End Select
    End Sub

#End Region

#Region " ActiveReports Designer で作成されたコード "
    ''' <summary>
    ''' Field initialisers such as mintDetailMax run after MyBase.New and before InitializeReport,
    ''' so the shared table is read at this point.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、ActiveReports デザイナで必要です。
        InitializeReport()
    End Sub

    'Control の定義が Designer に必要です。
    'Control の変更には Designer を使用してください。
    'コード エディタを使ってコードを変更しないでください。
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    ''' <summary>
    ''' Section and control references are assigned in InitializeReport from the loaded layout.
    ''' WithEvents on the sections is what lets the Handles clauses bind Detail.Format and
    ''' GrpFKey.Format.
    ''' </summary>
    Private WithEvents GrpHKey As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GrpFKey As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblBUSYO As DataDynamics.ActiveReports.Label
    Private lblBUSYOCD As DataDynamics.ActiveReports.Label
    Private lblBUSYONM As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblTENPO As DataDynamics.ActiveReports.Label
    Private lblTenpoCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblH08 As DataDynamics.ActiveReports.Label
    Private lblH09 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblURKEI As DataDynamics.ActiveReports.Label
    Private lblSZAIKO As DataDynamics.ActiveReports.Label
    Private lblSIIRE As DataDynamics.ActiveReports.Label
    Private lblFURI As DataDynamics.ActiveReports.Label
    Private lblEZAIKO As DataDynamics.ActiveReports.Label
    Private lblUDKEI As DataDynamics.ActiveReports.Label
    Private lblGENKAR As DataDynamics.ActiveReports.Label
    Private lblSORI As DataDynamics.ActiveReports.Label
    Private lblSORIR As DataDynamics.ActiveReports.Label
    Private lblName As DataDynamics.ActiveReports.Label
    Private lblSIIRECD As DataDynamics.ActiveReports.Label
    Private lblJAN As DataDynamics.ActiveReports.Label
    Private Label8 As DataDynamics.ActiveReports.Label
    Private Label9 As DataDynamics.ActiveReports.Label
    Private txtURKEI As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private TextBox3 As DataDynamics.ActiveReports.TextBox
    Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private txtUDKEI As DataDynamics.ActiveReports.TextBox
    Private txtGENKAR As DataDynamics.ActiveReports.TextBox
    Private txtSORI As DataDynamics.ActiveReports.TextBox
    Private txtSORIR As DataDynamics.ActiveReports.TextBox
    Private Line As DataDynamics.ActiveReports.Line
    Private Label As DataDynamics.ActiveReports.Label
    'メモ: 以下のプロシージャは ActiveReports デザイナで必要です。
    'デザイナを使用して変更可能です。
    'コード エディタを使用して変更しないでください。
    Public Sub InitializeReport()
        ' The layout is loaded from the embedded resource with this name. The section and control
        ' lookups below depend on that resource's contents.
        Me.LoadLayout(Me.GetType, "YD6001.RptYD6001A_Out.rpx")
        ' Sections are found by name, so these names must match the section names in the layout.
        PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        GrpHKey = CType(Me.Sections("GrpHKey"), DataDynamics.ActiveReports.GroupHeader)
        Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        GrpFKey = CType(Me.Sections("GrpFKey"), DataDynamics.ActiveReports.GroupFooter)
        PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Controls are bound by their position inside each section. The control order in the
        ' layout must match these indexes, or a cast fails or a variable ends up pointing at the
        ' wrong control.
        Label1 = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Label3 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Label4 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        txtSEQ = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.TextBox)
        txtVer = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        txtPGMID = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        txtHead = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' The group header holds the condition slots lbl1 to lbl10 with their From, To and Kara
        ' parts, the radio labels lbl11 to lbl13, the store and department captions, and the
        ' column headings lblH01 to lblH14.
        Line1 = CType(Me.GrpHKey.Controls(0), DataDynamics.ActiveReports.Line)
        lblBUSYO = CType(Me.GrpHKey.Controls(1), DataDynamics.ActiveReports.Label)
        lblBUSYOCD = CType(Me.GrpHKey.Controls(2), DataDynamics.ActiveReports.Label)
        lblBUSYONM = CType(Me.GrpHKey.Controls(3), DataDynamics.ActiveReports.Label)
        lbl1 = CType(Me.GrpHKey.Controls(4), DataDynamics.ActiveReports.Label)
        lbl2 = CType(Me.GrpHKey.Controls(5), DataDynamics.ActiveReports.Label)
        lbl3 = CType(Me.GrpHKey.Controls(6), DataDynamics.ActiveReports.Label)
        lbl4 = CType(Me.GrpHKey.Controls(7), DataDynamics.ActiveReports.Label)
        lbl5 = CType(Me.GrpHKey.Controls(8), DataDynamics.ActiveReports.Label)
        lbl6 = CType(Me.GrpHKey.Controls(9), DataDynamics.ActiveReports.Label)
        lbl1Kara = CType(Me.GrpHKey.Controls(10), DataDynamics.ActiveReports.Label)
        lbl2Kara = CType(Me.GrpHKey.Controls(11), DataDynamics.ActiveReports.Label)
        lbl4Kara = CType(Me.GrpHKey.Controls(12), DataDynamics.ActiveReports.Label)
        lbl3Kara = CType(Me.GrpHKey.Controls(13), DataDynamics.ActiveReports.Label)
        lbl1From = CType(Me.GrpHKey.Controls(14), DataDynamics.ActiveReports.Label)
        lbl1To = CType(Me.GrpHKey.Controls(15), DataDynamics.ActiveReports.Label)
        lbl2From = CType(Me.GrpHKey.Controls(16), DataDynamics.ActiveReports.Label)
        lbl2To = CType(Me.GrpHKey.Controls(17), DataDynamics.ActiveReports.Label)
        lbl3From = CType(Me.GrpHKey.Controls(18), DataDynamics.ActiveReports.Label)
        lbl4From = CType(Me.GrpHKey.Controls(19), DataDynamics.ActiveReports.Label)
        lbl3To = CType(Me.GrpHKey.Controls(20), DataDynamics.ActiveReports.Label)
        lbl4To = CType(Me.GrpHKey.Controls(21), DataDynamics.ActiveReports.Label)
        lbl5Kara = CType(Me.GrpHKey.Controls(22), DataDynamics.ActiveReports.Label)
        lbl6Kara = CType(Me.GrpHKey.Controls(23), DataDynamics.ActiveReports.Label)
        lbl5From = CType(Me.GrpHKey.Controls(24), DataDynamics.ActiveReports.Label)
        lbl6From = CType(Me.GrpHKey.Controls(25), DataDynamics.ActiveReports.Label)
        lbl5To = CType(Me.GrpHKey.Controls(26), DataDynamics.ActiveReports.Label)
        lbl6To = CType(Me.GrpHKey.Controls(27), DataDynamics.ActiveReports.Label)
        lbl7 = CType(Me.GrpHKey.Controls(28), DataDynamics.ActiveReports.Label)
        lbl8 = CType(Me.GrpHKey.Controls(29), DataDynamics.ActiveReports.Label)
        lbl7Kara = CType(Me.GrpHKey.Controls(30), DataDynamics.ActiveReports.Label)
        lbl8Kara = CType(Me.GrpHKey.Controls(31), DataDynamics.ActiveReports.Label)
        lbl7From = CType(Me.GrpHKey.Controls(32), DataDynamics.ActiveReports.Label)
        lbl8From = CType(Me.GrpHKey.Controls(33), DataDynamics.ActiveReports.Label)
        lbl7To = CType(Me.GrpHKey.Controls(34), DataDynamics.ActiveReports.Label)
        lbl8To = CType(Me.GrpHKey.Controls(35), DataDynamics.ActiveReports.Label)
        lbl9 = CType(Me.GrpHKey.Controls(36), DataDynamics.ActiveReports.Label)
        lbl10 = CType(Me.GrpHKey.Controls(37), DataDynamics.ActiveReports.Label)
        lbl9Kara = CType(Me.GrpHKey.Controls(38), DataDynamics.ActiveReports.Label)
        lbl9From = CType(Me.GrpHKey.Controls(39), DataDynamics.ActiveReports.Label)
        lbl10From = CType(Me.GrpHKey.Controls(40), DataDynamics.ActiveReports.Label)
        lbl9To = CType(Me.GrpHKey.Controls(41), DataDynamics.ActiveReports.Label)
        lbl10To = CType(Me.GrpHKey.Controls(42), DataDynamics.ActiveReports.Label)
        lbl10Kara = CType(Me.GrpHKey.Controls(43), DataDynamics.ActiveReports.Label)
        LineHead = CType(Me.GrpHKey.Controls(44), DataDynamics.ActiveReports.Line)
        lbl12 = CType(Me.GrpHKey.Controls(45), DataDynamics.ActiveReports.Label)
        lbl11 = CType(Me.GrpHKey.Controls(46), DataDynamics.ActiveReports.Label)
        lbl13 = CType(Me.GrpHKey.Controls(47), DataDynamics.ActiveReports.Label)
        lblTENPO = CType(Me.GrpHKey.Controls(48), DataDynamics.ActiveReports.Label)
        lblTenpoCD = CType(Me.GrpHKey.Controls(49), DataDynamics.ActiveReports.Label)
        lblTENPONM = CType(Me.GrpHKey.Controls(50), DataDynamics.ActiveReports.Label)
        lblH06 = CType(Me.GrpHKey.Controls(51), DataDynamics.ActiveReports.Label)
        lblH07 = CType(Me.GrpHKey.Controls(52), DataDynamics.ActiveReports.Label)
        lblH08 = CType(Me.GrpHKey.Controls(53), DataDynamics.ActiveReports.Label)
        lblH09 = CType(Me.GrpHKey.Controls(54), DataDynamics.ActiveReports.Label)
        lblH10 = CType(Me.GrpHKey.Controls(55), DataDynamics.ActiveReports.Label)
        lblH11 = CType(Me.GrpHKey.Controls(56), DataDynamics.ActiveReports.Label)
        lblH12 = CType(Me.GrpHKey.Controls(57), DataDynamics.ActiveReports.Label)
        lblH13 = CType(Me.GrpHKey.Controls(58), DataDynamics.ActiveReports.Label)
        lblH14 = CType(Me.GrpHKey.Controls(59), DataDynamics.ActiveReports.Label)
        lblH03 = CType(Me.GrpHKey.Controls(60), DataDynamics.ActiveReports.Label)
        lblH01 = CType(Me.GrpHKey.Controls(61), DataDynamics.ActiveReports.Label)
        lblH02 = CType(Me.GrpHKey.Controls(62), DataDynamics.ActiveReports.Label)
        lblH05 = CType(Me.GrpHKey.Controls(63), DataDynamics.ActiveReports.Label)
        lblH04 = CType(Me.GrpHKey.Controls(64), DataDynamics.ActiveReports.Label)
        ' Detail section controls, including lblGENKAR and lblSORIR, which DataInitialize hides
        ' unless the type is 7.
        lblURKEI = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        lblSZAIKO = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        lblSIIRE = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        lblFURI = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        lblEZAIKO = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        lblUDKEI = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        lblGENKAR = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        lblSORI = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        lblSORIR = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        lblName = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        lblSIIRECD = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        lblJAN = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Label8 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Label9 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        ' Footer text boxes. GrpFKey_Format reads txtURKEI, txtUDKEI and txtSORI and writes
        ' txtGENKAR and txtSORIR.
        txtURKEI = CType(Me.GrpFKey.Controls(0), DataDynamics.ActiveReports.TextBox)
        TextBox1 = CType(Me.GrpFKey.Controls(1), DataDynamics.ActiveReports.TextBox)
        TextBox2 = CType(Me.GrpFKey.Controls(2), DataDynamics.ActiveReports.TextBox)
        TextBox3 = CType(Me.GrpFKey.Controls(3), DataDynamics.ActiveReports.TextBox)
        TextBox4 = CType(Me.GrpFKey.Controls(4), DataDynamics.ActiveReports.TextBox)
        txtUDKEI = CType(Me.GrpFKey.Controls(5), DataDynamics.ActiveReports.TextBox)
        txtGENKAR = CType(Me.GrpFKey.Controls(6), DataDynamics.ActiveReports.TextBox)
        txtSORI = CType(Me.GrpFKey.Controls(7), DataDynamics.ActiveReports.TextBox)
        txtSORIR = CType(Me.GrpFKey.Controls(8), DataDynamics.ActiveReports.TextBox)
        Line = CType(Me.GrpFKey.Controls(9), DataDynamics.ActiveReports.Line)
        Label = CType(Me.GrpFKey.Controls(10), DataDynamics.ActiveReports.Label)
    End Sub

#End Region

#Region "Sub検索条件設定処理"

    ''' <summary>
    ''' Fills the group header from the print-range form. It builds a table of the active search
    ''' conditions, orders it by print position, and writes it into the lbl1 to lbl10 slots. It then
    ''' sets the three radio-choice labels and the column headings.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        ' Sort expression for DataView.Sort: ascending by the POSY column.
        Dim strSORT As String = " POSY "            'ヘッダーのソート
        Dim dtbTitle As New DataTable               'ヘッダーテーブル
        Dim dtbTitle_SORT As DataTable              'ヘッダーテーブルソート用
        Dim drvTitle As DataRowView
        Dim intJ As Integer

        '初期化
        subdtbTitle_New_Set(dtbTitle)
        ' Starts at −1 because Sub検索条件格納 increments it before each added row. That leaves intJ
        ' equal to the last row index, which is the row count minus 1.
        intJ = -1

        '検索条件格納
        Sub検索条件格納(dtbTitle, intJ)

        'プリント位置でソート
        With dtbTitle.DefaultView
            ' Clone copies the columns and their defaults but no rows, giving an empty table to
            ' receive the rows in sorted order.
            dtbTitle_SORT = dtbTitle.Clone

            '明細列の並び替え
            .Sort = strSORT

            ' Rows(i) on a table follows insertion order, not the view's sort, so the rows are
            ' copied into the clone in view order. Rows added with POSY 3, 1, 2 end up in the
            ' order 1, 2, 3, and the POSY 1 row lands in slot lbl1.
            For Each drvTitle In dtbTitle.DefaultView
                '一旦テーブルコピー
                dtbTitle_SORT.ImportRow(drvTitle.Row)
            Next
            ' The original table is cleared and the variable is switched to the sorted copy. intJ
            ' still fits because the copy has the same number of rows.
            dtbTitle.Clear()
            dtbTitle = dtbTitle_SORT

            '検索条件の設定
            Sub検索条件設定(dtbTitle, intJ)
            ' The title table is not used after the labels are written, so the reference is
            ' dropped.
            dtbTitle = Nothing
        End With

        'ラジオボタン設定
        Dim i As Integer

        '集計表－切取り
        i = C_ラジオ2
        ' The local i declared here hides the class field i, so the detail-line counter is not
        ' touched. A radio group is shown only when its flag is 1, and its text is the group name,
        ' two spaces, then the chosen option's name.
        If gudtラジオボックス項目Data(i).mintFlag = 1 Then
            Me.lbl11.Visible = True
            ' Each case picks mstrchkNm1 to mstrchkNm8 to match the selected type. A type outside
            ' 1 to 8 leaves lbl11 visible with the text it already had.
            Select Case gintRbn2_Type
                Case 1
                    Me.lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm1
                Case 2
                    Me.lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm2
                Case 3
                    Me.lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm3
                Case 4
                    Me.lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm4
                Case 5
                    Me.lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm5
                Case 6
                    Me.lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm6
                Case 7
                    Me.lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm7
                Case 8
                    Me.lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm8

            End Select
        End If

        '種類
        i = C_ラジオ1
        ' The type radio follows the same pattern. gintRbn1_Type also selects the columns in
        ' DataInitialize, FetchData, GrpFKey_Format and the headings below.
        If gudtラジオボックス項目Data(i).mintFlag = 1 Then
            Me.lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1
                    Me.lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm1
                Case 2
                    Me.lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm2
                Case 3
                    Me.lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm3
                Case 4
                    Me.lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm4
                Case 5
                    Me.lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm5
                Case 6
                    Me.lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm6
                Case 7
                    Me.lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm7
                Case 8
                    Me.lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm8

            End Select
        End If

        '種類
        i = C_ラジオ3
        ' Third radio group, driven by gintRbn3_Type and written to lbl13.
        If gudtラジオボックス項目Data(i).mintFlag = 1 Then
            Me.lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    Me.lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm1
                Case 2
                    Me.lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm2
                Case 3
                    Me.lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm3
                Case 4
                    Me.lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm4
                Case 5
                    Me.lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm5
                Case 6
                    Me.lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm6
                Case 7
                    Me.lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm7
                Case 8
                    Me.lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) _
                                    & gudtラジオボックス項目Data(i).mstrchkNm8

            End Select
        End If

        '帳票項目
        Dim j As Integer

        '店舗
        j = C_ヘッダー2
        ' The store and department captions and the first three column headings come from the
        ' second header entry. The remaining headings come from the first entry.
        Me.lblTENPO.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1

        '部門
        Me.lblBUSYO.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3

        Me.lblH01.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm11
        Me.lblH02.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm12
        Me.lblH03.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm13

        ' Switches to the first header entry for the remaining column headings.
        j = C_ヘッダー1
        Me.lblH04.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm14
        Me.lblH05.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm15
        Me.lblH06.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        Me.lblH07.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        Me.lblH08.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm4
        Me.lblH09.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm5
        Me.lblH10.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm6


        'ラジオボタンで処理分岐
        Select Case gintRbn1_Type
            ' Type 6 uses the alternate captions Nm16 and Nm17 for the columns that FetchData
            ' fills from UDKEI and ROSU. It blanks the two rate headings, which stay hidden.
            Case 6
                Me.lblH11.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm16
                Me.lblH12.Text = ""

                Me.lblH13.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm17
                Me.lblH14.Text = ""
            ' Type 7 shows captions Nm7 to Nm10, including the two rate headings that
            ' DataInitialize made visible. Any other type leaves lblH11 to lblH14 as they were.
            Case 7
                Me.lblH11.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm7

                Me.lblH12.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm8
                Me.lblH13.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm9
                Me.lblH14.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm10


        End Select

    End Sub


    ''' <summary>
    ''' Prepares the title table with the NAME caption, the POSY print position, the FROM and To
    ''' range texts, and TOFLAG. The defaults matter: a row that never sets To or TOFLAG gets an
    ''' empty string and 0, so its To label stays hidden.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)
        '変数の設定
        dtbtitle.Clear()

        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' Rows elsewhere address this column as "TO". DataTable column lookup by name ignores case
        ' when there is no exact match, so those writes reach this column.
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))

        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Walks the print-range form's 23 condition items and adds a title row for each active one,
    ''' holding its print position, its name without "*" characters, and the From and To texts of
    ''' its input boxes. intJ rises once per added row, so on return it equals the row count minus
    ''' one, or −1 when nothing is active.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim drowTitle As DataRow      'ヘッダー行
        Dim i As Integer

        ' Item numbers 1 to 23 index gudt項目Data, and the Select sends each number to the text
        ' boxes that belong to it.
        For i = 1 To 23
            With gFrmプリント範囲
                Select Case i
                    Case 1  '店舗
                        ' The store row is added when the item is flagged 1, or when a single
                        ' store is fixed (gintIni処理店舗 other than 99999) even if the item is not
                        ' flagged.
                        If .gudt項目Data(i).mintFlag = 1 _
                        Or gintIni処理店舗 <> 99999 Then

                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            ' Replace removes every "*" from the item name, so "A*B" becomes "AB".
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt店舗From.Text           'FROM

                            ' The To text and its flag are filled only when all stores are allowed
                            ' (99999). With a fixed store, the row keeps the defaults "" and 0, so
                            ' only the From value prints.
                            If gintIni処理店舗 = 99999 Then
                                drowTitle("TO") = gFrmプリント範囲.txt店舗To.Text           'To
                                drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            End If

                            dtbTitle.Rows.Add(drowTitle)
                        End If
                        ' Flags 10 and 11 add a row whose From text is the fixed free-selection
                        ' word and whose To part stays hidden (TOFLAG 0). This check is separate
                        ' from the one above, so with flag 10 or 11 and a fixed store, two store
                        ' rows are added.
                        If .gudt項目Data(i).mintFlag = 10 _
                        Or .gudt項目Data(i).mintFlag = 11 Then

                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = "自由選択"           'FROM
                            drowTitle("TO") = ""                                    'To
                            drowTitle("TOFLAG") = 0                                 'チェックフラグ

                            dtbTitle.Rows.Add(drowTitle)

                        End If


                    Case 2  '年月
                        ' Year-month follows the visibility of the form's year-month caption
                        ' instead of the item flag.
                        If gFrmプリント範囲.lbl年月.Visible Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt年月From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt年月To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ

                            dtbTitle.Rows.Add(drowTitle)

                        End If

                    Case 3  '日付
                        ' For the date, the To text and its flag are copied only while the form's
                        ' To box is visible. Otherwise the defaults keep the To label hidden.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt日付From.Text    'FROM
                            If gFrmプリント範囲.txt日付To.Visible Then
                                drowTitle("TO") = gFrmプリント範囲.txt日付To.Text           'To
                                drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            End If
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 4  '大分類
                        ' From here on, each range item adds a row only for flag 1, carrying both
                        ' range texts and the item's own To flag. Items 6, 7, 8 and 19 also have
                        ' the free-selection row.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt大分類From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt大分類To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 5  '分類
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt分類From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt分類To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 6  '部門
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt部門From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt部門To.Text        'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                        ' Department, supplier, maker and season also accept flags 10 and 11, as
                        ' the store does. They then print the free-selection word with no To part.
                        If .gudt項目Data(i).mintFlag = 10 _
                        Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY

                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = "自由選択"

                            drowTitle("TO") = ""
                            drowTitle("TOFLAG") = 0

                            dtbTitle.Rows.Add(drowTitle)

                        End If

                    Case 7  '仕入先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt仕入先From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt仕入先To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                        ' Supplier free-selection row, built the same way as the department's.
                        If .gudt項目Data(i).mintFlag = 10 _
                        Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = "自由選択"
                            drowTitle("TO") = ""
                            drowTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(drowTitle)

                        End If

                    Case 8  'メーカー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txtメーカーFrom.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txtメーカーTo.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                        ' Maker free-selection row, built the same way as the department's.
                        If .gudt項目Data(i).mintFlag = 10 _
                        Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = "自由選択"
                            drowTitle("TO") = ""
                            drowTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(drowTitle)

                        End If
                    Case 9  '商品
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt商品From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt商品To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                    Case 10 '取引先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            ' Item 10 reads the form's txt得意先 From and To boxes.
                            drowTitle("FROM") = gFrmプリント範囲.txt得意先From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt得意先To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                    Case 11 '担当者
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt担当者From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt担当者To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 12 'クラス
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txtクラスFrom.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txtクラスTo.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 13 '委託
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt委託From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt委託To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If


                    Case 14 'レポート
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txtレポートFrom.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txtレポートTo.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 15 'レジ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txtレジFrom.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txtレジTo.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 16 '品番
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt品番From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt品番to.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                    Case 17 'カラー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txtカラーFrom.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txtカラーTo.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 18 'サイズ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txtサイズFrom.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txtサイズTo.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                    Case 19 '季節
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt季節From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt季節To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                        ' Season free-selection row, built the same way as the department's.
                        If .gudt項目Data(i).mintFlag = 10 _
                        Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = "自由選択"
                            drowTitle("TO") = ""
                            drowTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 20 '旧年月日
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt年月日From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt年月日To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 21 '年月日２
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt年月日２From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt年月日２To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                    Case 22 '年月日３
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt年月日３From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt年月日３To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If
                    Case 23 '年月日４
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle("POSY") = .gudt項目Data(i).mintPosY           'Ｙ軸印字
                            drowTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")  '項目名
                            drowTitle("FROM") = gFrmプリント範囲.txt年月日４From.Text    'FROM
                            drowTitle("TO") = gFrmプリント範囲.txt年月日４To.Text           'To
                            drowTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag        'チェックフラグ
                            dtbTitle.Rows.Add(drowTitle)
                        End If




                End Select

            End With
        Next

    End Sub

    ''' <summary>
    ''' Writes the sorted title rows into the fixed header slots: row 0 goes to lbl1, lbl1From and
    ''' lbl1To, row 1 to lbl2, and so on up to row 9 in lbl10. With intmax at −1 the loop does
    ''' nothing. Rows past index 9 match no case and are not printed.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim drowTitle As DataRow   'ヘッダー行
        Dim i As Integer
        '検索条件の設定
        With Me
            For i = 0 To intmax
                drowTitle = dtbTitle.Rows(i)

                Select Case i
                    Case 0

                        ' The Kara separator and the To text are shown only when TOFLAG is 1. The
                        ' caption and the From text are shown in every case. TOFLAG is never null
                        ' here because the title table defaults it to 0.
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl1Kara.Visible = True
                            .lbl1To.Visible = True
                            .lbl1To.Text = drowTitle("TO")
                        End If

                        .lbl1.Visible = True
                        .lbl1From.Visible = True
                        ' NAME and FROM cannot be null, because the title table gives both an
                        ' empty-string default.
                        .lbl1.Text = drowTitle("NAME")
                        .lbl1From.Text = drowTitle("FROM")

                    ' Second sorted row, handled exactly as slot 1.
                    Case 1
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl2Kara.Visible = True
                            .lbl2To.Visible = True
                            .lbl2To.Text = drowTitle("TO")
                        End If

                        .lbl2.Visible = True
                        .lbl2From.Visible = True
                        .lbl2.Text = drowTitle("NAME")
                        .lbl2From.Text = drowTitle("FROM")

                    Case 2
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl3Kara.Visible = True
                            .lbl3To.Visible = True
                            .lbl3To.Text = drowTitle("TO")
                        End If

                        .lbl3.Visible = True
                        .lbl3From.Visible = True
                        .lbl3.Text = drowTitle("NAME")
                        .lbl3From.Text = drowTitle("FROM")

                    Case 3
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl4Kara.Visible = True
                            .lbl4To.Visible = True
                            .lbl4To.Text = drowTitle("TO")
                        End If

                        .lbl4.Visible = True
                        .lbl4From.Visible = True
                        .lbl4.Text = drowTitle("NAME")
                        .lbl4From.Text = drowTitle("FROM")

                    Case 4
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl5Kara.Visible = True
                            .lbl5To.Visible = True
                            .lbl5To.Text = drowTitle("TO")
                        End If

                        .lbl5.Visible = True
                        .lbl5From.Visible = True
                        .lbl5.Text = drowTitle("NAME")
                        .lbl5From.Text = drowTitle("FROM")

                    Case 5
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl6Kara.Visible = True
                            .lbl6To.Visible = True
                            .lbl6To.Text = drowTitle("TO")
                        End If

                        .lbl6.Visible = True
                        .lbl6From.Visible = True
                        .lbl6.Text = drowTitle("NAME")
                        .lbl6From.Text = drowTitle("FROM")

                    ' Seventh sorted row, handled exactly as slot 1.
                    Case 6
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl7Kara.Visible = True
                            .lbl7To.Visible = True
                            .lbl7To.Text = drowTitle("TO")
                        End If

                        .lbl7.Visible = True
                        .lbl7From.Visible = True
                        .lbl7.Text = drowTitle("NAME")
                        .lbl7From.Text = drowTitle("FROM")

                    Case 7
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl8Kara.Visible = True
                            .lbl8To.Visible = True
                            .lbl8To.Text = drowTitle("TO")
                        End If

                        .lbl8.Visible = True
                        .lbl8From.Visible = True
                        .lbl8.Text = drowTitle("NAME")
                        .lbl8From.Text = drowTitle("FROM")

                    Case 8
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl9Kara.Visible = True
                            .lbl9To.Visible = True
                            .lbl9To.Text = drowTitle("TO")
                        End If

                        .lbl9.Visible = True
                        .lbl9From.Visible = True
                        .lbl9.Text = drowTitle("NAME")
                        .lbl9From.Text = drowTitle("FROM")

                    ' Tenth and last slot. An eleventh row would fall through the Select and not
                    ' be printed.
                    Case 9
                        If CInt(drowTitle("TOFLAG")) = 1 Then
                            .lbl10Kara.Visible = True
                            .lbl10To.Visible = True
                            .lbl10To.Text = drowTitle("TO")
                        End If

                        .lbl10.Visible = True
                        .lbl10From.Visible = True
                        .lbl10.Text = drowTitle("NAME")
                        .lbl10From.Text = drowTitle("FROM")

                End Select
            Next

        End With
    End Sub


#End Region

End Class
