' Hosts a report program whose working screen is the shared dialog gFrmプリント範囲. Load opens or
' adopts the database connection, copies settings into globals and turns the screen-definition XML
' into the gudt arrays. Shown then hands those arrays to the dialog, wires its events and shows it
' modally. On a function key, gFrmプリント範囲_Out validates the options, and Fncデータ取得実行 runs up to
' three queries through gFrm集計明細, merges each into gdtbMain by the key (TENPO, BUSYO, SUB, ITEM),
' sorts it and derives computed columns. The table then goes to mFrmRptPrint, a PDF or a CSV file,
' and gintRbn1_Type chooses keys, sums and columns throughout.
Imports System.Data.OracleClient
Public Class mFrmYD6001
    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed closes mcnnMate only in that
    ''' case, so a connection that was already open and shared with other code is left open.
    ''' </summary>
    Dim mblnDBOpen As Boolean

    ''' <summary>
    ''' Relative to the startup folder. subXml_画面定義_Read puts gstrAPL_PATH in front of it, while
    ''' Shown hands the dialog this relative form unchanged.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\YD6001_データ報告書.xml"
    ''' <summary>
    ''' Full path built in subXml_画面定義_Read and reused by subXML_NoFile, which writes the default
    ''' file to the same place when none exists.
    ''' </summary>
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' Used by both the reader and the writer of the definition file. Because the two sides share
    ''' it, the Japanese labels written by subXML_NoFile read back unchanged.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the definition lines after deserialization. XmlData is a structure, so subXML_NoFile
    ''' can assign its fields directly without creating an instance first.
    ''' </summary>
    Public mXml画面定義 As XmlData
    ''' <summary>
    ''' Built once for XmlData and used for both Deserialize and Serialize. The element names in the
    ''' file are therefore the field names of XmlData, and the two must stay in step.
    ''' </summary>
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Receives the row count of gdtbMain at the end of Fncデータ取得実行. A value of zero makes that
    ''' method show the no-data message and return False, so nothing is printed or written.
    ''' </summary>
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

    Dim mTxtBox As NnsTextBox.NnsTextBox
    '入力項目色付用Function 用
    Dim mintTag As Integer
    ''' <summary>
    ''' Raw command-line text. Load stores it before calling subXml_画面定義_Read, because the
    ''' conversion step at the end of that read splits this text into gudtCommandData.
    ''' </summary>
    Dim mstrCommand As String
    ''' <summary>
    ''' Index of the dialog item that last raised Got. A repeated focus event for the same item
    ''' leaves gFrmプリント範囲_Got with nothing to do.
    ''' </summary>
    Dim mintBakGot_e As Integer
    Dim mblnBumonFree_Get As Boolean = False
    Dim mblnMakerFree_Get As Boolean = False
    ''' <summary>
    ''' Set once the 季節 free-selection list has been opened for item 105. Nothing in this class
    ''' resets it, so Sub季節自由選択 runs at most once per form.
    ''' </summary>
    Dim mblnKisetuFree_Get As Boolean = False
    '**************************************************************
    '****             終了処理                                 ****
    '**************************************************************
    Private Sub mFrmYD6001_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'CommonXml処理(初期設定)
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' The operator number (padded to five digits, e.g. 42 becomes "00042") and the level (one
        ' digit) go back into the shared settings before psb共通終了 is called, so that call sees the
        ' values as they stand at close.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        ' gstrIniCSV_WRITE_PATHLast changes only after a fully successful CSV export in
        ' subＣＳＶ書出処理. That folder is therefore what is handed back here for the next start.
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()
        ' A connection that was already open when Load ran is left open here, because mblnDBOpen
        ' stays False for it.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If
        ' Clears the global references that Load wired to the connection and to the common object.
        ' No code in this class touches them after the form has closed.
        gobjCommDB = Nothing                            '共通クラス
        gobjTenpo = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjSyohn = Nothing
        gobjSyohn_h = Nothing
        gFrmMs_Get = Nothing                    'ﾏｽﾀー用共通画面入力
        '全共通画面
        gFrm集計明細 = Nothing
        '全Form
        gFrmプリント範囲 = Nothing
        gobjSNAME = Nothing
        '---
    End Sub

    '**************************************************************
    '****             初期処理                                 ****
    '**************************************************************
    Private Sub mFrmYD6001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '　ＰＧＭ情報
        gstrVER = "Ver " & Me.ProductVersion
        '　アプリケーション起動パス取得
        gstrAPL_PATH = (Application.StartupPath)
        ' The common object receives the startup path before pfc共通開始 is called. The same path is
        ' later put in front of the definition file name.
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' On failure the message is shown and End stops the whole process at once, so nothing
        ' after this runs and the form never opens.
        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
            Exit Sub
        End If
        '接続
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                Exit Sub
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every helper object and the shared dialogs get the same connection object, so all
        ' lookups and report queries in this program go through it.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn_h.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate

        ' The helpers also receive the common object. gobjSystm, gFrmMs_Get and gFrm集計明細 receive
        ' only the connection.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSyohn_h.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB

        ' The start date and time read from the database here are replaced further down by values
        ' from the local clock, so later code sees the local values.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time
        'CommonXml処理(初期設定)
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Copies each initial setting into a global. FormClosed writes the operator, level and
        ' last CSV folder back the other way; the other values are only read.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage
        '----------------------------------------------------------------------
        gintSyohnTenpoLock = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get() = True Then
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock
        'コマンド処理
        mstrCommand = Command()
        subXml_画面定義_Read()
        '*************************************************************

        '月次情報読込み
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        ' Format turns the current time into digit strings in yyyyMMdd and HHmmss form, and
        ' implicit conversion stores them as integers.
        gintSTART_Date = Format(Now, "yyyyMMdd")
        gintSTART_Time = Format(Now, "HHmmss")

        ' Each of the three DataTables gets its columns and primary key here, once. Columns.Add on
        ' a table that already has these columns would raise a duplicate name error, so these
        ' setup calls must not run twice on the same table.
        subMainDataTable_Set()
        subSNAMEDataTable_Set()
        subSyohnDataTable_Set()
    End Sub


    '**************************************************************
    '****        表示後処理※初期処理OnLoadが終わり          ****
    '**************************************************************
    Private Sub FrmYD6001_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' This form is a small host. The range dialog carries the whole UI and runs
        ' modally, and when it closes, Me.Close below ends this form. The handlers attach here,
        ' after Load has built the definitions they use.
        With gFrmプリント範囲
            'Setイベント()
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg

            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg

            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg


            ' The dialog receives the relative file name, not the full path that subXml_画面定義_Read
            ' built.
            .mstr画面定義_File = mstr画面定義_File

            '-------------------------------------
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data
            ' The header title is the Memo1 field of title item 0, field 17 of Xmlタイトル when Dummy
            ' counts as field 0. TrimEnd drops trailing padding, and the caption then also loses
            ' every full-width and half-width space before gstrPGMID is put in front of it.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            .Text = gstrPGMID + Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            '*******************
            '***共通部品初期設定
            '*******************
            'ヘッダータイトル
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            ' Slot 11 shows a printer name only when the definition file names one. The default
            ' file writes an empty name, so in that case the slot stays as mcntHP_Init left it.
            If Len(mXml画面定義.Xmlプリンター.Trim()) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            .CntHP.mcntHP_Disp()
            'ファンクション
            .CntFP.mcntFP_Init()
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black
            Dim intI As Integer
            ' Copies the panel's enable flags for keys 1 to 24 into the dialog's Fkey array. The
            ' explicit assignments by C_F constants further down then override individual keys.
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next

            .CntFP.cntsubFP_Disp(1)

            ' mblnChk_Cancel starts False. gFrmプリント範囲_Lost reads it and clears it after each
            ' lost-focus event.
            .mblnChk_Cancel = False
            ' Redraws the operator number with five-digit padding, replacing the unpadded value
            ' drawn above.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
            ' Final key state before subFkey_Function applies it. Each key listed here is enabled
            ' except C_F実行, which stays off.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True
            .Fkey(C_F実行) = False
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True

            .subFkey_Function()

            '-----------------------------
            'コマンドライン解析処理
            Call subCommand_処理()

            'ラジオボックスデフォルト設定
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
            ' Default selections, written into the arrays the dialog shares, before it shows: all
            ' three boxes of チェック1 checked, the first button of ラジオ1 selected and the third button
            ' of ラジオ2 selected.
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm3_Chk = True
            .gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk = True
            .gblnSNAME_Home_get = True
            .ShowDialog()
        End With

        Me.Close()
    End Sub
    ''' <summary>
    ''' Called from Shown after subXml_to_項目Data has split the command line. An empty first field
    ''' gives 0. Otherwise Val reads the leading number, so "3" gives 3 and "x" gives 0. With no
    ''' arguments at all, Split of an empty string yields one empty field, and the type is again 0.
    ''' </summary>
    Private Sub subCommand_処理()

        '各画面で独自に作成すること
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)
        End If

    End Sub


    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' If the file is missing, the default definitions are written to disk and then parsed, so the
    ''' next start reads from the file. A parse failure shows message 90 and ends the program.
    ''' Reading and writing both use Shift_JIS, so the Japanese labels round-trip.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        '存在チェック
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        ' Deserialize and the conversion both run inside the Try. A line with too few comma fields
        ' therefore also ends up in the Catch, which closes the reader, shows message 90 and ends
        ' the program.
        If System.IO.File.Exists(mstrXml画面定義_File) Then
            Dim objFileStream As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                mXml画面定義 = CType(serializer.Deserialize(objFileStream), XmlData)
                objFileStream.Close()
                subXml_to_項目Data()
            Catch E As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                objFileStream.Close()
                End
            End Try
        Else
            ' The defaults just written are already in mXml画面定義, so they are converted straight
            ' from memory without reading the file back.
            subXML_NoFile()
            subXml_to_項目Data()
        End If
        '-----------
    End Sub
    ''' <summary>
    ''' Each definition is one comma-separated line whose field 0 is a placeholder the converters
    ''' skip. After Name, item lines carry Flag, Key, PosX, PosY, Index, TabStop, Home, Order,
    ''' NoteFlag, NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte, CopyFlag, Memo1 and Memo2
    ''' in that order, as the Xml名称 line lists them.
    ''' </summary>
    Private Sub subXML_NoFile()
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,データ報告書                                        ,                  ,"
        ' Traced through sub各項目定義変換処理: Flag "0001" becomes 1, Key "003" becomes 3, the position is
        ' 220,320, ToTxtFlag is 1 and the range runs from 0 to 99999. The 店舗 item is therefore
        ' active and shows both From and To controls whenever it is made visible.
        mXml画面定義.Xml店舗 = "Dummy,部署*: 　　　  ,0001,003,0220,0320,0004,0001,0003,00001,0000,部署                  ,000000001,0000000000000,0000000099999,0000000005,00000001,部署を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0001,000,0220,0210,0001,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0240,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000010,00000000,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0001,005,0220,0370,0005,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*: 　　 　 ,0001,006,0220,0420,0006,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0001,007,0220,0470,0007,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*: ,0000,008,0220,0260,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,ブランドを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0260,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        ' Padded numeric fields convert with their surrounding spaces ignored, so this InitFrom
        ' becomes -100 when converted.
        mXml画面定義.Xmlレポート = "Dummy,対象在庫 : ,0000,015,0220,0400,0000,0000,0999,00001,0000,対象在庫　　          ,000000001,         -100,0000000099999,0000000005,00000000,対象在庫数を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' The range fields here hold blanks and letters, which is why sub各項目定義変換処理 keeps C_品番's
        ' range as text instead of converting it to numbers.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        ' This line carries the label 店舗 but fills the C_カラー item. Its txtカラーFrom and txtカラーTo
        ' boxes are what sub集計明細_共通項目作成 turns into gPara基本(37).
        mXml画面定義.Xmlカラー = "Dummy,店舗*:     　,0001,021,0220,0270,0003,0001,1331,00001,0000,店舗　　              ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0160,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        ' Check and radio lines start with a group header in fields 1 to 6: Flag, group name, X,
        ' Y, width and height. Eight entries of four fields follow: Flag, X, Y and label. Here
        ' entries 1 to 3 are on (部署別 at 100,24 and so on), and entries 4 to 8 are off.
        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント    ,220,520,600,062,1,100,024,部署別　,1,250,024,店舗別　,1,400,024,全店合計,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,050,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"
        ' The full-width space before Dummy does no harm, because field 0 is never read.
        mXml画面定義.Xmlラジオ1 = "　Dummy,1,レポート種別,220,100,750,100,1,100,030,店舗別  ,1,100,060,部署別　,1,250,030,分類別  ,1,250,060,部門別  ,1,400,030,仕入先別,1,550,030,単品別(数量)    ,1,550,060,単品別(金額),0,040,205,粗利益額,"
        ' The labels of this group contain half-width spaces. gFrmプリント範囲_Rbn2Chg strips them for
        ' the title, e.g. "日  次  " becomes "日次".
        mXml画面定義.Xmlラジオ2 = "　Dummy,1,期間指定    ,010,100,200,300,1,040,040,日  次  ,1,040,080,週      ,1,040,120,月  次  ,1,040,160,４半期  ,1,040,200,年  次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        '帳票ヘッダー行
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,,売上高,初在庫,仕入高,振替,末在庫,売上原価,原価率,粗利益高,粗利率,販売費,一般管理費,営業利益,売単価,原単価,計算在庫,不明ロス,,,,,,,,,,,,,,,,,,,,"
        ' fncCSV_Write_Title picks key column names from this line by position: fields 1 and 2 are
        ' 店舗 and its name, 7 and 8 部門, 9 and 10 仕入先, 12 and 13 the item code and name.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,店舗,店舗名称,部署,部署名称,分類,分類名称,部門,部門名称,仕入先,仕入先名称,仕入,商品コード,商品名称,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' An empty printer name leaves header slot 11 unset in Shown and makes gstrPrinterNm
        ' empty.
        mXml画面定義.Xmlプリンター = ""

        'xml書込
        Dim objFileStream As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(objFileStream, mXml画面定義)
        objFileStream.Close()
    End Sub
    ''' <summary>
    ''' Each line goes to the index its constant names: 0 is the title, C_店舗 (1) to C_年月日４ (23)
    ''' the items. Other code refers to items by these constants (C_店舗, C_分類, C_部門, C_仕入先,
    ''' C_カラー), so a line must keep its constant.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        gudt項目Data(0).mintHome = 14

        Dim lstrAryData() As String

        'タイトル行
        lstrAryData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Split keeps empty fields, so a line such as "Dummy,,," still has every position the
        ' converters index, just with empty text.
        Call sub各項目定義変換処理(lstrAryData, 0)

        '項目
        lstrAryData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(lstrAryData, C_店舗)
        lstrAryData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(lstrAryData, C_年月)
        lstrAryData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(lstrAryData, C_日付)

        lstrAryData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(lstrAryData, C_大分)
        lstrAryData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(lstrAryData, C_分類)
        lstrAryData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(lstrAryData, C_部門)
        lstrAryData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(lstrAryData, C_仕入先)
        lstrAryData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(lstrAryData, C_メーカー)
        lstrAryData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(lstrAryData, C_商品)
        lstrAryData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(lstrAryData, C_得意先)
        lstrAryData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(lstrAryData, C_担当者)
        lstrAryData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(lstrAryData, C_クラス)
        lstrAryData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(lstrAryData, C_委託)
        lstrAryData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(lstrAryData, C_レポート)
        lstrAryData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(lstrAryData, C_レジ)
        lstrAryData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(lstrAryData, C_品番)
        lstrAryData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(lstrAryData, C_カラー)
        lstrAryData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(lstrAryData, C_サイズ)
        lstrAryData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(lstrAryData, C_季節)
        lstrAryData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(lstrAryData, C_年月日)
        lstrAryData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(lstrAryData, C_年月日２)
        lstrAryData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(lstrAryData, C_年月日３)
        lstrAryData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(lstrAryData, C_年月日４)

        'チェックボックス
        lstrAryData = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(lstrAryData, C_チェック1)
        lstrAryData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(lstrAryData, C_チェック2)
        'ラジオボックス
        lstrAryData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(lstrAryData, C_ラジオ1)
        lstrAryData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(lstrAryData, C_ラジオ2)
        lstrAryData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(lstrAryData, C_ラジオ3)

        '帳票ヘッダー行
        lstrAryData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(lstrAryData, C_ヘッダー1)
        lstrAryData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(lstrAryData, C_ヘッダー2)
        lstrAryData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(lstrAryData, C_ヘッダー3)
        lstrAryData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(lstrAryData, C_ヘッダー4)

        ' gstrPrinterNm takes the printer named in the file, which is an empty name in the default
        ' file.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' The command line is split the same way. An empty command yields one empty field, so
        ' gudtCommandData(1) becomes empty and the other slots keep what they held.
        lstrAryData = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(lstrAryData)

    End Sub
    ''' <summary>
    ''' Maps fields 1 to 38 of a check line into the entry at intI. Numeric and Boolean fields
    ''' convert implicitly from text, so a flag field "1" becomes True and "0" False. A line that
    ''' splits into fewer than 39 fields raises an index exception.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        gudtチェックボックス項目Data(intI).mintFlag = strData(1)
        gudtチェックボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(intI).mintLocationX = strData(3)
        gudtチェックボックス項目Data(intI).mintLocationY = strData(4)
        gudtチェックボックス項目Data(intI).mintSizeWidth = strData(5)
        gudtチェックボックス項目Data(intI).mintSizeHeight = strData(6)
        gudtチェックボックス項目Data(intI).mblnchkNm1Flag = strData(7)
        gudtチェックボックス項目Data(intI).mintchkNm1_X = strData(8)
        gudtチェックボックス項目Data(intI).mintchkNm1_Y = strData(9)
        gudtチェックボックス項目Data(intI).mstrchkNm1 = (strData(10)).Trim()
        gudtチェックボックス項目Data(intI).mblnchkNm2Flag = strData(11)
        gudtチェックボックス項目Data(intI).mintchkNm2_X = strData(12)
        gudtチェックボックス項目Data(intI).mintchkNm2_Y = strData(13)
        gudtチェックボックス項目Data(intI).mstrchkNm2 = (strData(14)).Trim()
        gudtチェックボックス項目Data(intI).mblnchkNm3Flag = strData(15)
        gudtチェックボックス項目Data(intI).mintchkNm3_X = strData(16)
        gudtチェックボックス項目Data(intI).mintchkNm3_Y = strData(17)
        gudtチェックボックス項目Data(intI).mstrchkNm3 = (strData(18)).Trim()
        gudtチェックボックス項目Data(intI).mblnchkNm4Flag = strData(19)
        gudtチェックボックス項目Data(intI).mintchkNm4_X = strData(20)
        gudtチェックボックス項目Data(intI).mintchkNm4_Y = strData(21)
        gudtチェックボックス項目Data(intI).mstrchkNm4 = (strData(22)).Trim()
        gudtチェックボックス項目Data(intI).mblnchkNm5Flag = strData(23)
        gudtチェックボックス項目Data(intI).mintchkNm5_X = strData(24)
        gudtチェックボックス項目Data(intI).mintchkNm5_Y = strData(25)
        gudtチェックボックス項目Data(intI).mstrchkNm5 = (strData(26)).Trim()
        gudtチェックボックス項目Data(intI).mblnchkNm6Flag = strData(27)
        gudtチェックボックス項目Data(intI).mintchkNm6_X = strData(28)
        gudtチェックボックス項目Data(intI).mintchkNm6_Y = strData(29)
        gudtチェックボックス項目Data(intI).mstrchkNm6 = (strData(30)).Trim()
        gudtチェックボックス項目Data(intI).mblnchkNm7Flag = strData(31)
        gudtチェックボックス項目Data(intI).mintchkNm7_X = strData(32)
        gudtチェックボックス項目Data(intI).mintchkNm7_Y = strData(33)
        gudtチェックボックス項目Data(intI).mstrchkNm7 = (strData(34)).Trim()
        gudtチェックボックス項目Data(intI).mblnchkNm8Flag = strData(35)
        gudtチェックボックス項目Data(intI).mintchkNm8_X = strData(36)
        gudtチェックボックス項目Data(intI).mintchkNm8_Y = strData(37)
        gudtチェックボックス項目Data(intI).mstrchkNm8 = (strData(38)).Trim()
    End Sub
    ''' <summary>
    ''' Uses the same 39-field layout as the check lines. SubRBox_CBox_Set reads a radio group from
    ''' the controls only when the group Flag stored here is 1.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        gudtラジオボックス項目Data(intI).mintFlag = strData(1)
        gudtラジオボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intI).mintLocationX = strData(3)
        gudtラジオボックス項目Data(intI).mintLocationY = strData(4)
        gudtラジオボックス項目Data(intI).mintSizeWidth = strData(5)
        gudtラジオボックス項目Data(intI).mintSizeHeight = strData(6)

        gudtラジオボックス項目Data(intI).mblnchkNm1Flag = strData(7)
        gudtラジオボックス項目Data(intI).mintchkNm1_X = strData(8)
        gudtラジオボックス項目Data(intI).mintchkNm1_Y = strData(9)
        gudtラジオボックス項目Data(intI).mstrchkNm1 = (strData(10)).Trim()
        gudtラジオボックス項目Data(intI).mblnchkNm2Flag = strData(11)
        gudtラジオボックス項目Data(intI).mintchkNm2_X = strData(12)
        gudtラジオボックス項目Data(intI).mintchkNm2_Y = strData(13)
        gudtラジオボックス項目Data(intI).mstrchkNm2 = (strData(14)).Trim()
        gudtラジオボックス項目Data(intI).mblnchkNm3Flag = strData(15)
        gudtラジオボックス項目Data(intI).mintchkNm3_X = strData(16)
        gudtラジオボックス項目Data(intI).mintchkNm3_Y = strData(17)
        gudtラジオボックス項目Data(intI).mstrchkNm3 = (strData(18)).Trim()
        gudtラジオボックス項目Data(intI).mblnchkNm4Flag = strData(19)
        gudtラジオボックス項目Data(intI).mintchkNm4_X = strData(20)
        gudtラジオボックス項目Data(intI).mintchkNm4_Y = strData(21)
        gudtラジオボックス項目Data(intI).mstrchkNm4 = (strData(22)).Trim()
        gudtラジオボックス項目Data(intI).mblnchkNm5Flag = strData(23)
        gudtラジオボックス項目Data(intI).mintchkNm5_X = strData(24)
        gudtラジオボックス項目Data(intI).mintchkNm5_Y = strData(25)
        gudtラジオボックス項目Data(intI).mstrchkNm5 = (strData(26)).Trim()
        gudtラジオボックス項目Data(intI).mblnchkNm6Flag = strData(27)
        gudtラジオボックス項目Data(intI).mintchkNm6_X = strData(28)
        gudtラジオボックス項目Data(intI).mintchkNm6_Y = strData(29)
        gudtラジオボックス項目Data(intI).mstrchkNm6 = (strData(30)).Trim()
        gudtラジオボックス項目Data(intI).mblnchkNm7Flag = strData(31)
        gudtラジオボックス項目Data(intI).mintchkNm7_X = strData(32)
        gudtラジオボックス項目Data(intI).mintchkNm7_Y = strData(33)
        gudtラジオボックス項目Data(intI).mstrchkNm7 = (strData(34)).Trim()
        gudtラジオボックス項目Data(intI).mblnchkNm8Flag = strData(35)
        gudtラジオボックス項目Data(intI).mintchkNm8_X = strData(36)
        gudtラジオボックス項目Data(intI).mintchkNm8_Y = strData(37)
        gudtラジオボックス項目Data(intI).mstrchkNm8 = (strData(38)).Trim()
    End Sub

    ''' <summary>
    ''' Converts one item line into gudt項目Data(intI), skipping field 0. The implicit conversions
    ''' need numeric text in every numeric field except the two range fields of C_品番.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        gudt項目Data(intI).mstrName = strData(1)
        gudt項目Data(intI).mintFlag = strData(2)
        gudt項目Data(intI).mintKey = strData(3)
        gudt項目Data(intI).mintPosX = strData(4)
        gudt項目Data(intI).mintPosY = strData(5)
        gudt項目Data(intI).mintIndex = strData(6)
        gudt項目Data(intI).mintTabStop = strData(7)
        gudt項目Data(intI).mintHome = strData(8)
        gudt項目Data(intI).mintOrder = strData(9)
        gudt項目Data(intI).mintNoteFlag = strData(10)
        gudt項目Data(intI).mstrNoteContents = strData(11)
        ' Field 12 counts only for an active item. Xml大分類, for example, has Flag 0000 and
        ' ToTxtFlag 1, which gives mintToTxtFlag 0, so an inactive item never shows its To
        ' control.
        If gudt項目Data(intI).mintFlag = 1 Then
            gudt項目Data(intI).mintToTxtFlag = strData(12)
        Else
            gudt項目Data(intI).mintToTxtFlag = 0
        End If
        'INDEX==16の時は、textBox型が異なる  Stringでセットする INDEX==省略
        If intI = C_品番 Then
            ' The range stays text for this item only. Converting its blank and letter fields to
            ' numbers would fail, while every other item gets numeric mlngInitFrom and mlngInitTo.
            gudt項目Data(intI).mstrInitFrom = strData(13)
            gudt項目Data(intI).mstrInitTo = (strData(14)).Trim()
        Else
            gudt項目Data(intI).mlngInitFrom = strData(13)
            gudt項目Data(intI).mlngInitTo = strData(14)
        End If
        gudt項目Data(intI).mintNnsMaxByte = strData(15)
        gudt項目Data(intI).mintCopyFlag = strData(16)
        gudt項目Data(intI).mstrMemo1 = strData(17)
        gudt項目Data(intI).mstrMemo2 = strData(18)
    End Sub
    ''' <summary>
    ''' Copies at most the first five command fields into gudtCommandData(1) to (5). Further fields
    ''' are ignored, and slots without a field keep their old value. For example, arguments "2,A"
    ''' set slot 1 to "2" and slot 2 to "A".
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    'TitleCommand
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)

            End Select
        Next
    End Sub
    ''' <summary>
    ''' Copies fields 1 to 30 of a header line into HeaderNm1 to HeaderNm30 of the entry at intI.
    ''' The line must split into at least 31 fields, or an index exception is raised.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm30 = strData(30)

    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e
            Case C_カラーT
            Case C_サイズT
        End Select

    End Sub

    ''' <summary>
    ''' Raised by the dialog once it is shown. It sets rbn1_6 and rbn1_7, which carry the two
    ''' longest labels of the default ラジオ1 line, to width 170, then puts focus on txtカラーFrom.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        '-----------------------
        With gFrmプリント範囲
            'ＶＩＷＥＲＣtlの分離のための表示幅拡大
            .rbn1_6.Width = 170
            .rbn1_7.Width = 170
            '------------------------------------------------
            .txtカラーFrom.Focus()
        End With
    End Sub
    Public Sub gFrmプリント範囲_Disp_New_Go()
        With gFrmプリント範囲
        End With
    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case C_カラーT
                Case C_サイズT
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Does nothing while the dialog reference is Nothing or mblnChk_Cancel is set. mblnChk_Cancel
    ''' is cleared after every call, so a set flag suppresses only the one lost-focus event that
    ''' follows.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If gFrmプリント範囲 Is Nothing Then
        Else
            With gFrmプリント範囲
                If .mblnChk_Cancel Then
                Else
                    Select Case e
                        Case C_カラーT
                        Case C_サイズT
                    End Select
                End If
                .mblnChk_Cancel = False
            End With
        End If

    End Sub
    ''' <summary>
    ''' e is the ラジオ1 button index, 1 to 7. The three チェック1 boxes are first re-enabled and chk1_1
    ''' checked. Buttons 1 and 2 then disable and clear all three, so those report types never get
    ''' the extra rows that gblnBusyo, gblnItemTenpo and gblnAllTenpo add in subRowData_Syori.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        'ラジオボックスＣｈａｎｇｅイベント発生時処理
        '   e:ラジオボックスインデックス
        '**      eは、ラジオボックスインデックスと等しい
        '   例）ラジオボックスインデックス=1    ⇒ rbn(1).Text  ⇒Case 1
        '       ラジオボックスインデックス=2    ⇒ rbn(2).Text  ⇒Case 2
        '------------------------------------------------------------------

        '---------------------------------
        '     イベント追加(Shown,Load,Disp)
        '---------------------------------
        With gFrmプリント範囲
            .chk1_1.Enabled = True      '２０１１／３／５　追加処理
            .chk1_2.Enabled = True
            .chk1_3.Enabled = True
            .chk1_1.Checked = True      '２０１１／３／２８　追加処理
            Select Case e
                Case 1
                    gHeaderTitle1 = .rbn1_1.Text + "レポート"
                    .chk1_1.Enabled = False
                    .chk1_2.Enabled = False
                    .chk1_3.Enabled = False
                    .chk1_1.Checked = False
                    .chk1_2.Checked = False
                    .chk1_3.Checked = False
                Case 2
                    gHeaderTitle1 = .rbn1_2.Text + "レポート"
                    .chk1_1.Enabled = False
                    .chk1_2.Enabled = False
                    .chk1_3.Enabled = False
                    .chk1_1.Checked = False
                    .chk1_2.Checked = False
                    .chk1_3.Checked = False
                Case 3
                    gHeaderTitle1 = .rbn1_3.Text + "レポート"
                Case 4
                    gHeaderTitle1 = .rbn1_4.Text + "レポート"
                Case 5
                    gHeaderTitle1 = .rbn1_5.Text + "レポート"
                Case 6
                    gHeaderTitle1 = .rbn1_6.Text + "レポート"
                Case 7
                    gHeaderTitle1 = .rbn1_7.Text + "レポート"
            End Select
            ' The title is rebuilt from both radio groups. For example, 分類別 plus "レポート" with 日次
            ' gives "分類別レポート(日次)". gHeaderTitle later also names the CSV and PDF files.
            gHeaderTitle = gHeaderTitle1 + "(" + gHeaderTitle2 + ")"

            'ヘッダータイトル
            .CntHP.mcntHP_NAME(0) = gHeaderTitle            'タイトル
            .CntHP.mcntHP_Disp()

            '----------------------------------------
            '   集計キーセット対象選択処理
            '----------------------------------------
            '        e:keyチェックボックスインデックス
            'Fkey
            '----------------------------------------------
            '全てのＫｅｙについて以下処理追加　　2011/03
            '----------------------------------------------
            gudt項目Data(C_店舗).mintFlag = 0
            ' All four range blocks are hidden and their Flag cleared first. The case below brings
            ' back only the blocks the chosen report groups by. A Flag of 1 set here is what lets
            ' sub集計明細_共通項目作成 build a filter from that block's boxes.
            .lbl店舗.Visible = False
            .txt店舗From.Visible = False
            .cbo店舗From.Visible = False
            .lbl店舗から.Visible = False
            .txt店舗To.Visible = False
            .cbo店舗To.Visible = False
            .lbl店舗NmFrom.Visible = False
            .lbl店舗NmTo.Visible = False
            .lbl店舗Note.Visible = False


            gudt項目Data(C_分類).mintFlag = 0
            .lbl分類.Visible = False
            .txt分類From.Visible = False
            .cbo分類From.Visible = False
            .lbl分類から.Visible = False
            .txt分類To.Visible = False
            .cbo分類To.Visible = False
            .lbl分類NmFrom.Visible = False
            .lbl分類NmTo.Visible = False
            .lbl分類Note.Visible = False


            gudt項目Data(C_部門).mintFlag = 0
            .lbl部門.Visible = False
            .txt部門From.Visible = False
            .cbo部門From.Visible = False
            .lbl部門から.Visible = False
            .txt部門To.Visible = False
            .cbo部門To.Visible = False
            .lbl部門NmFrom.Visible = False
            .lbl部門NmTo.Visible = False
            .lbl部門Note.Visible = False

            gudt項目Data(C_仕入先).mintFlag = 0
            .lbl仕入先.Visible = False
            .txt仕入先From.Visible = False
            .cbo仕入先From.Visible = False
            .lbl仕入先から.Visible = False
            .txt仕入先To.Visible = False
            .cbo仕入先To.Visible = False
            .lbl仕入先NmFrom.Visible = False
            .lbl仕入先NmTo.Visible = False
            .lbl仕入先Note.Visible = False

            ' Each case tests its button's Checked state, so an event for a button that is not
            ' checked restores nothing. Within a restored block, the To control, the name labels
            ' and the note appear only when the item's mintToTxtFlag is 1.
            Select Case e
                ' Case 2 restores only 店舗. Case 3 adds 分類, case 4 adds 部門 on top, and cases 5 to 7
                ' show 仕入先 as well.
                Case 2
                    '店舗別
                    If .rbn1_2.Checked = True Then
                        gudt項目Data(C_店舗).mintFlag = 1
                        .lbl店舗.Visible = True
                        .txt店舗From.Visible = True
                        .cbo店舗From.Visible = True
                        If gudt項目Data(C_店舗).mintToTxtFlag = 1 Then
                            .lbl店舗から.Visible = True
                            .txt店舗To.Visible = True
                            .cbo店舗To.Visible = True
                            .lbl店舗NmFrom.Visible = True
                            .lbl店舗NmTo.Visible = True
                            .lbl店舗Note.Visible = True
                        End If
                    End If
                Case 3
                    '分類別
                    If .rbn1_3.Checked = True Then
                        gudt項目Data(C_店舗).mintFlag = 1
                        .lbl店舗.Visible = True
                        .txt店舗From.Visible = True
                        .cbo店舗From.Visible = True
                        If gudt項目Data(C_店舗).mintToTxtFlag = 1 Then
                            .lbl店舗から.Visible = True
                            .txt店舗To.Visible = True
                            .cbo店舗To.Visible = True
                            .lbl店舗NmFrom.Visible = True
                            .lbl店舗NmTo.Visible = True
                            .lbl店舗Note.Visible = True
                        End If
                        gudt項目Data(C_分類).mintFlag = 1
                        .lbl分類.Visible = True
                        .txt分類From.Visible = True
                        .cbo分類From.Visible = True
                        If gudt項目Data(C_分類).mintToTxtFlag = 1 Then
                            .lbl分類から.Visible = True
                            .txt分類To.Visible = True
                            .cbo分類To.Visible = True
                            .lbl分類NmFrom.Visible = True
                            .lbl分類NmTo.Visible = True
                            .lbl分類Note.Visible = True
                        End If
                    End If

                Case 4
                    '部門別
                    If .rbn1_4.Checked = True Then
                        gudt項目Data(C_店舗).mintFlag = 1
                        .lbl店舗.Visible = True
                        .txt店舗From.Visible = True
                        .cbo店舗From.Visible = True
                        If gudt項目Data(C_店舗).mintToTxtFlag = 1 Then
                            .lbl店舗から.Visible = True
                            .txt店舗To.Visible = True
                            .cbo店舗To.Visible = True
                            .lbl店舗NmFrom.Visible = True
                            .lbl店舗NmTo.Visible = True
                            .lbl店舗Note.Visible = True
                        End If
                        gudt項目Data(C_分類).mintFlag = 1
                        .lbl分類.Visible = True
                        .txt分類From.Visible = True
                        .cbo分類From.Visible = True
                        If gudt項目Data(C_分類).mintToTxtFlag = 1 Then
                            .lbl分類から.Visible = True
                            .txt分類To.Visible = True
                            .cbo分類To.Visible = True
                            .lbl分類NmFrom.Visible = True
                            .lbl分類NmTo.Visible = True
                            .lbl分類Note.Visible = True
                        End If

                        gudt項目Data(C_部門).mintFlag = 1
                        .lbl部門.Visible = True
                        .txt部門From.Visible = True
                        .cbo部門From.Visible = True

                        If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                            .lbl部門から.Visible = True
                            .txt部門To.Visible = True
                            .cbo部門To.Visible = True
                            .lbl部門NmFrom.Visible = True
                            .lbl部門NmTo.Visible = True
                            .lbl部門Note.Visible = True
                        End If
                    End If
                Case 5
                    '仕入先別
                    If .rbn1_5.Checked = True Then
                        gudt項目Data(C_店舗).mintFlag = 1
                        .lbl店舗.Visible = True
                        .txt店舗From.Visible = True
                        .cbo店舗From.Visible = True
                        If gudt項目Data(C_店舗).mintToTxtFlag = 1 Then
                            .lbl店舗から.Visible = True
                            .txt店舗To.Visible = True
                            .cbo店舗To.Visible = True
                            .lbl店舗NmFrom.Visible = True
                            .lbl店舗NmTo.Visible = True
                            .lbl店舗Note.Visible = True
                        End If
                        gudt項目Data(C_分類).mintFlag = 1
                        .lbl分類.Visible = True
                        .txt分類From.Visible = True
                        .cbo分類From.Visible = True
                        If gudt項目Data(C_分類).mintToTxtFlag = 1 Then
                            .lbl分類から.Visible = True
                            .txt分類To.Visible = True
                            .cbo分類To.Visible = True
                            .lbl分類NmFrom.Visible = True
                            .lbl分類NmTo.Visible = True
                            .lbl分類Note.Visible = True
                        End If

                        gudt項目Data(C_部門).mintFlag = 1
                        .lbl部門.Visible = True
                        .txt部門From.Visible = True
                        .cbo部門From.Visible = True

                        If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                            .lbl部門から.Visible = True
                            .txt部門To.Visible = True
                            .cbo部門To.Visible = True
                            .lbl部門NmFrom.Visible = True
                            .lbl部門NmTo.Visible = True
                            .lbl部門Note.Visible = True
                        End If
                    End If
                    gudt項目Data(C_仕入先).mintFlag = 1
                    .lbl仕入先.Visible = True
                    .txt仕入先From.Visible = True
                    .cbo仕入先From.Visible = True

                    If gudt項目Data(C_仕入先).mintToTxtFlag = 1 Then
                        .lbl仕入先から.Visible = True
                        .txt仕入先To.Visible = True
                        .cbo仕入先To.Visible = True
                        .lbl仕入先NmFrom.Visible = True
                        .lbl仕入先NmTo.Visible = True
                        .lbl仕入先Note.Visible = True
                    End If

                Case 6
                    '単品別(数量)
                    If .rbn1_6.Checked = True Then
                        gudt項目Data(C_店舗).mintFlag = 1
                        .lbl店舗.Visible = True
                        .txt店舗From.Visible = True
                        .cbo店舗From.Visible = True
                        If gudt項目Data(C_店舗).mintToTxtFlag = 1 Then
                            .lbl店舗から.Visible = True
                            .txt店舗To.Visible = True
                            .cbo店舗To.Visible = True
                            .lbl店舗NmFrom.Visible = True
                            .lbl店舗NmTo.Visible = True
                            .lbl店舗Note.Visible = True
                        End If
                        gudt項目Data(C_分類).mintFlag = 1
                        .lbl分類.Visible = True
                        .txt分類From.Visible = True
                        .cbo分類From.Visible = True
                        If gudt項目Data(C_分類).mintToTxtFlag = 1 Then
                            .lbl分類から.Visible = True
                            .txt分類To.Visible = True
                            .cbo分類To.Visible = True
                            .lbl分類NmFrom.Visible = True
                            .lbl分類NmTo.Visible = True
                            .lbl分類Note.Visible = True
                        End If

                        gudt項目Data(C_部門).mintFlag = 1
                        .lbl部門.Visible = True
                        .txt部門From.Visible = True
                        .cbo部門From.Visible = True

                        If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                            .lbl部門から.Visible = True
                            .txt部門To.Visible = True
                            .cbo部門To.Visible = True
                            .lbl部門NmFrom.Visible = True
                            .lbl部門NmTo.Visible = True
                            .lbl部門Note.Visible = True
                        End If
                    End If
                    gudt項目Data(C_仕入先).mintFlag = 1
                    .lbl仕入先.Visible = True
                    .txt仕入先From.Visible = True
                    .cbo仕入先From.Visible = True

                    If gudt項目Data(C_仕入先).mintToTxtFlag = 1 Then
                        .lbl仕入先から.Visible = True
                        .txt仕入先To.Visible = True
                        .cbo仕入先To.Visible = True
                        .lbl仕入先NmFrom.Visible = True
                        .lbl仕入先NmTo.Visible = True
                        .lbl仕入先Note.Visible = True
                    End If
                Case 7
                    '単品別(金額)
                    If .rbn1_7.Checked = True Then
                        gudt項目Data(C_店舗).mintFlag = 1
                        .lbl店舗.Visible = True
                        .txt店舗From.Visible = True
                        .cbo店舗From.Visible = True
                        If gudt項目Data(C_店舗).mintToTxtFlag = 1 Then
                            .lbl店舗から.Visible = True
                            .txt店舗To.Visible = True
                            .cbo店舗To.Visible = True
                            .lbl店舗NmFrom.Visible = True
                            .lbl店舗NmTo.Visible = True
                            .lbl店舗Note.Visible = True
                        End If
                        gudt項目Data(C_分類).mintFlag = 1
                        .lbl分類.Visible = True
                        .txt分類From.Visible = True
                        .cbo分類From.Visible = True
                        If gudt項目Data(C_分類).mintToTxtFlag = 1 Then
                            .lbl分類から.Visible = True
                            .txt分類To.Visible = True
                            .cbo分類To.Visible = True
                            .lbl分類NmFrom.Visible = True
                            .lbl分類NmTo.Visible = True
                            .lbl分類Note.Visible = True
                        End If

                        gudt項目Data(C_部門).mintFlag = 1
                        .lbl部門.Visible = True
                        .txt部門From.Visible = True
                        .cbo部門From.Visible = True

                        If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                            .lbl部門から.Visible = True
                            .txt部門To.Visible = True
                            .cbo部門To.Visible = True
                            .lbl部門NmFrom.Visible = True
                            .lbl部門NmTo.Visible = True
                            .lbl部門Note.Visible = True
                        End If
                    End If
                    gudt項目Data(C_仕入先).mintFlag = 1
                    .lbl仕入先.Visible = True
                    .txt仕入先From.Visible = True
                    .cbo仕入先From.Visible = True

                    If gudt項目Data(C_仕入先).mintToTxtFlag = 1 Then
                        .lbl仕入先から.Visible = True
                        .txt仕入先To.Visible = True
                        .cbo仕入先To.Visible = True
                        .lbl仕入先NmFrom.Visible = True
                        .lbl仕入先NmTo.Visible = True
                        .lbl仕入先Note.Visible = True
                    End If
                    '---------------------------------------------------

            End Select

            ' Focus goes back to txtカラーFrom after every change, as it does in gFrmプリント範囲_ShownGo.
            .txtカラーFrom.Focus()
        End With
    End Sub
    ''' <summary>
    ''' e is the ラジオ2 button index. Half-width spaces are removed from the label, and the title is
    ''' rebuilt with the current gHeaderTitle1 and redrawn in header slot 0. An index outside 1 to 6
    ''' keeps the previous gHeaderTitle2.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case 1
                    gHeaderTitle2 = Replace(.rbn2_1.Text, " ", "")
                Case 2
                    gHeaderTitle2 = Replace(.rbn2_2.Text, " ", "")
                Case 3
                    gHeaderTitle2 = Replace(.rbn2_3.Text, " ", "")
                Case 4
                    gHeaderTitle2 = Replace(.rbn2_4.Text, " ", "")
                Case 5
                    gHeaderTitle2 = Replace(.rbn2_5.Text, " ", "")
                Case 6
                    gHeaderTitle2 = Replace(.rbn2_6.Text, " ", "")
            End Select
            gHeaderTitle = gHeaderTitle1 + "(" + gHeaderTitle2 + ")"
            'ヘッダータイトル
            .CntHP.mcntHP_NAME(0) = gHeaderTitle            'タイトル
            .CntHP.mcntHP_Disp()

        End With
    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        'Rbn3Chgイベント追加
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5

        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        'Chk1Chgイベント追加
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        'Chk2Chgイベント追加
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    ''' <summary>
    ''' Works only when focus moves to a different item than last time. For item 105 it opens the 季節
    ''' free-selection list through Sub季節自由選択 the first time only.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        If mintBakGot_e <> e Then
            mintBakGot_e = e
            With gFrmプリント範囲
                Select Case e
                    Case 105
                        If mblnKisetuFree_Get = True Then

                        Else
                            .Sub季節自由選択()
                            mblnKisetuFree_Get = True
                        End If
                End Select
            End With
        Else

        End If

    End Sub
    ''' <summary>
    ''' Runs the common save-file step, then writes the CSV. mintCSV_Write_Status 0 goes on to the
    ''' title, column and data writes. Status 1, 2 or any other value only shows message 21, 22 or
    ''' 20. The chosen folder is remembered only after every row has been written.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim intPrint As Integer
        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "ＣＳＶ書出し"
        ' A setting of 1 opens the save step in the folder used last. Any other value uses the
        ' fixed CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' The file name is the title with full-width and half-width spaces removed, an underscore,
        ' gstrPGMID and ".csv". The title "分類別レポート(日次)", for example, gives "分類別レポート(日次)_"
        ' followed by gstrPGMID and ".csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "_" + gstrPGMID + ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        gobjCommDB.pfcCSV_Write_Main()
        intPrint = gobjCommDB.mintCSV_Write_Status
        If intPrint = 0 Then
            With gobjCommDB
                If .FncGET_MSG(26, 26) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            If Me.fncCSV_Write_Head() = True Then
                If Me.fncCSV_Write_Item() = True Then
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With

                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    ' Stored so that FormClosed writes this folder back into the settings, where
                    ' the next CSV export can start from it.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If
        ElseIf intPrint = 1 Then
            With gobjCommDB
                If .FncGET_MSG(21, 21) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intPrint = 2 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If

    End Sub
    '-------------------------------------------------------------------------------------
    'RESULT.CSVファイル出力処理
    '-------------------------------------------------------------------------------------
    Private Function fncCSV_Write_Head() As Boolean
        ' The first line holds the space-stripped title with gstrPGMID in parentheses. This first
        ' write passes False as the second argument of pfcCSV_Write_Item, and every later write
        ' passes True. A failed write shows message 20 and returns False, and the column line is
        ' written only after this one succeeded.
        Dim strData As String
        ' Chr(13) & Chr(10) ends the title line with CR LF.
        strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "(" + gstrPGMID + ")" + Chr(13) & Chr(10)
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) = True Then
            If Me.fncCSV_Write_Title = True Then
                Return True
            Else
                Return False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)  '"ＣＳＶ書込みできませんでした。"
                End If
            End With
            Return False
        End If

    End Function
    ''' <summary>
    ''' Builds the column line in two parts, both chosen by gintRbn1_Type: key column names from the
    ''' C_ヘッダー2 entry, then value column names from the C_ヘッダー1 entry. For type 4 with the default
    ''' file this gives 店舗,店舗名称,部署,部署名称,部門,部門名称, then 売上高 through 粗利率. Each name is followed by a
    ''' comma, and a type outside 1 to 7 writes an empty line.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strData As String
        Dim intI As Integer
        strData = ""
        intI = C_ヘッダー2
        Select Case gintRbn1_Type
            Case 1
                '店舗別
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
            Case 2
                '部署別
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
            Case 3
                '分類別
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 + ","
            Case 4
                '部門別
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 + ","
            Case 5
                '仕入先別
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 + ","
            ' For types 6 and 7 the key part is store, department, 仕入先 and item, four code and
            ' name pairs, matching the eight leading columns that fncCSV_Write_Item writes for
            ' those types.
            Case 6, 7
                '単品別
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 + ","
        End Select
        intI = C_ヘッダー1

        Select Case gintRbn1_Type
            Case 1, 2
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 + ","

            Case 3, 4, 5
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 + ","

            Case 6
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17 + ","
            Case 7
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 + ","
                strData = strData + gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 + ","

        End Select

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)  '"ＣＳＶ書込みできませんでした。"
                End If

            End With
            Return False
        End If

    End Function
    ''' <summary>
    ''' Writes one CSV line per gdtbMain row, in the sorted order Fncデータ取得実行 left. The progress bar
    ''' moves to the row index on each row. The columns follow the same type split as
    ''' fncCSV_Write_Title. The first failed write returns False and stops the loop; otherwise the
    ''' True set at the start is returned.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim intI As Integer
        Dim intBusyo As Integer
        Dim rowData As DataRow

        Dim intTenpo As Integer
        Dim strData As String

        fncCSV_Write_Item = True

        Dim intMax As Integer
        intMax = gdtbMain.Rows.Count
        With gFrmプリント範囲
            ' The bar's maximum is the last row index. An empty table gives a maximum of -1 and no
            ' loop passes, although Fncデータ取得実行 already refuses an empty result.
            .CntFP.mcntFPintPbar(0) = intMax - 1
            .CntFP.mcntFPintPbar(1) = 0

            For intI = 0 To intMax - 1
                .CntFP.mcntFPintPbar(1) = intI
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                rowData = gdtbMain.Rows(intI)

                ' TENPO and BUSYO are 99999 on the total rows that subRowData_Syori adds. Those
                ' rows get fixed labels instead of a name lookup.
                intTenpo = rowData("TENPO")
                intBusyo = rowData("BUSYO")
                strData = ""

                Select Case gintRbn1_Type
                    Case 1, 2
                        '品番別
                        strData = strData + Format(CDec(rowData("ITEM")), "#0") + ","
                        strData = strData + CStr(rowData("NAME")) + ","
                        strData = strData + Format(CDec(rowData("URKEI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SZAIKO")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SIIRE")), "#0") + ","
                        strData = strData + Format(CDec(rowData("FURI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("EZAIKO")), "#0") + ","
                        strData = strData + Format(CDec(rowData("UDKEI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("GENKAR")), "#0.0") + ","
                        strData = strData + Format(CDec(rowData("SORI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SORIR")), "#0.0") + ","
                        strData = strData + Format(CDec(rowData("HANBAI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("KANRI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("ERIEKI")), "#0") + ","

                    Case 3, 4, 5
                        '店舗別
                        strData = strData + Format(intTenpo, "#0") + ","

                        If intTenpo = 99999 Then
                            strData = strData + "全店合計,"
                        Else
                            strData = strData + fncColor_Nm_Get(intTenpo) + ","
                        End If
                        strData = strData + Format(intBusyo, "#0") + ","

                        If intBusyo = 99999 Then
                            strData = strData + "店舗合計,"
                        Else
                            strData = strData + fncTenpo_Nm_Get(intBusyo) + ","
                        End If
                        strData = strData + Format(CDec(rowData("ITEM")), "#0") + ","

                        strData = strData + CStr(rowData("NAME")) + ","
                        strData = strData + Format(CDec(rowData("URKEI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SZAIKO")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SIIRE")), "#0") + ","
                        strData = strData + Format(CDec(rowData("FURI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("EZAIKO")), "#0") + ","
                        strData = strData + Format(CDec(rowData("UDKEI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("GENKAR")), "#0.0") + ","
                        strData = strData + Format(CDec(rowData("SORI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SORIR")), "#0.0") + ","

                    Case 6
                        '単品別(数量)
                        strData = strData + Format(intTenpo, "#0") + ","

                        If intTenpo = 99999 Then
                            strData = strData + "全店合計,"
                        Else
                            strData = strData + fncColor_Nm_Get(intTenpo) + ","
                        End If
                        strData = strData + Format(intBusyo, "#0") + ","

                        If intBusyo = 99999 Then
                            strData = strData + "店舗合計,"
                        Else
                            strData = strData + fncTenpo_Nm_Get(intBusyo) + ","
                        End If
                        strData = strData + Format(CDec(rowData("SUB")), "#0") + ","
                        strData = strData + fncSiire_Nm_Get(rowData("SUB")) + ","
                        strData = strData + Format(CDec(rowData("ITEM")), "#0") + ","
                        ' SubSyohn_Get runs right before the next three columns print
                        ' gstrJAN_Name, gdecJAN_Ukin and gdecJAN_Dkin, so those globals must hold
                        ' this row's item when they are read.
                        SubSyohn_Get(intBusyo, rowData("ITEM"))
                        strData = strData + gstrJAN_Name + ","
                        strData = strData + CStr(gdecJAN_Ukin) + ","
                        strData = strData + CStr(gdecJAN_Dkin) + ","
                        strData = strData + Format(CDec(rowData("UDKEI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SZAIKO")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SIIRE")), "#0") + ","
                        strData = strData + Format(CDec(rowData("FURI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("EZAIKO")), "#0") + ","

                        ' These two columns sit under 計算在庫 and 不明ロス in the title line. They are
                        ' EZAIKO minus ROSU, then ROSU, so EZAIKO 125 with ROSU -5 prints 130 and
                        ' -5.
                        strData = strData + Format(CDec(rowData("EZAIKO")) - CDec(rowData("ROSU")), "#0") + ","
                        strData = strData + Format(CDec(rowData("ROSU")), "#0") + ","

                    Case 7
                        '単品別(金額)
                        strData = strData + Format(intTenpo, "#0") + ","

                        If intTenpo = 99999 Then
                            strData = strData + "全店合計,"
                        Else
                            strData = strData + fncColor_Nm_Get(intTenpo) + ","
                        End If

                        strData = strData + Format(intBusyo, "#0") + ","

                        If intBusyo = 99999 Then
                            strData = strData + "店舗合計,"
                        Else
                            strData = strData + fncTenpo_Nm_Get(intBusyo) + ","
                        End If
                        strData = strData + Format(CDec(rowData("SUB")), "#0") + ","
                        strData = strData + fncSiire_Nm_Get(rowData("SUB")) + ","
                        strData = strData + Format(CDec(rowData("ITEM")), "#0") + ","

                        SubSyohn_Get(intBusyo, rowData("ITEM"))
                        strData = strData + gstrJAN_Name + ","
                        strData = strData + CStr(gdecJAN_Ukin) + ","
                        strData = strData + CStr(gdecJAN_Dkin) + ","
                        strData = strData + Format(CDec(rowData("URKEI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SZAIKO")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SIIRE")), "#0") + ","
                        strData = strData + Format(CDec(rowData("FURI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("EZAIKO")), "#0") + ","
                        strData = strData + Format(CDec(rowData("UDKEI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("GENKAR")), "#0.0") + ","
                        strData = strData + Format(CDec(rowData("SORI")), "#0") + ","
                        strData = strData + Format(CDec(rowData("SORIR")), "#0.0") + ","

                End Select
                '   CSV出力
                If FncCSV_Write(strData) = False Then
                    Return False
                End If
            Next
        End With

    End Function

    ''' <summary>
    ''' Writes one line, passing True as the second argument as every write after the first does. A
    ''' failure shows message 20 and returns False; otherwise the True set at the start is returned.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        FncCSV_Write = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)  '"ＣＳＶ書込みできませんでした。"
                End If

            End With
            Return False
        End If
    End Function
    ''' <summary>
    ''' Feeds every row of gFrm集計明細's gudtOutTable_1 into subRowData_Syori. intType is 1 from
    ''' FncData_Get_初期在庫, 2 from FncData_Get_期間 and 3 from FncData_Get_経費, and subMain_Update uses
    ''' it to pick the columns to add.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        With gFrm集計明細
            Dim intI As Integer
            Dim intMax As Integer
            Dim rowSET As DataRow

            intMax = .gudtOutTable_1.Rows.Count
            For intI = 0 To intMax - 1
                rowSET = .gudtOutTable_1.Rows(intI)

                Call subRowData_Syori(intType, rowSET)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Turns one result row into a four-part key in the global gItemData, then inserts or adds into
    ''' the gdtbMain rows for that key. The parts are reset to 0 first, so parts a type does not use
    ''' stay 0. Type 1, for example, gives the key (0, 0, 0, GTENGYO).
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim rowFIND As DataRow
        Dim objKey(3) As Object

        gItemData.intTenpo = 0
        gItemData.intBusyo = 0
        gItemData.intSUB = 0
        gItemData.lngITEM = 0
        Select Case gintRbn1_Type
            Case 1
                gItemData.lngITEM = CInt(dROW("GTENGYO"))
            Case 2
                gItemData.lngITEM = CInt(dROW("GTENPO"))
            Case 3
                gItemData.intTenpo = dROW("GTENGYO")
                gItemData.intBusyo = dROW("GTENPO")
                gItemData.lngITEM = CInt(dROW("GBUNRI"))
            Case 4
                gItemData.intTenpo = dROW("GTENGYO")
                gItemData.intBusyo = dROW("GTENPO")
                gItemData.intSUB = CInt(dROW("GBUNRI"))
                gItemData.lngITEM = CInt(dROW("GBUMON"))
            Case 5
                gItemData.intTenpo = dROW("GTENGYO")
                gItemData.intBusyo = dROW("GTENPO")
                gItemData.lngITEM = CInt(dROW("GSIIRE"))
            Case 6, 7
                gItemData.intTenpo = dROW("GTENGYO")
                gItemData.intBusyo = dROW("GTENPO")
                gItemData.intSUB = CInt(dROW("GSIIRE"))
                gItemData.lngITEM = CLng(dROW("GSYOHN"))
        End Select

        ' Types 1 and 2 write the row under the plain key here. The three optional steps after
        ' this reuse gItemData and change it in place, so their order matters.
        Select Case gintRbn1_Type
            Case 1, 2
                objKey(0) = gItemData.intTenpo
                objKey(1) = gItemData.intBusyo
                objKey(2) = gItemData.intSUB
                objKey(3) = gItemData.lngITEM
                rowFIND = gdtbMain.Rows.Find(objKey)
                If rowFIND Is Nothing Then
                    subMain_Insert(intType, dROW)
                Else
                    subMain_Update(intType, rowFIND, dROW)
                End If
        End Select
        ' gblnBusyo comes from chk1_1 and writes the unchanged key. For types 3 to 7 this is the
        ' only step that writes the row for the source's own store and department.
        If gblnBusyo Then
            '部門別
            objKey(0) = gItemData.intTenpo
            objKey(1) = gItemData.intBusyo
            objKey(2) = gItemData.intSUB
            objKey(3) = gItemData.lngITEM
            rowFIND = gdtbMain.Rows.Find(objKey)
            If rowFIND Is Nothing Then
                subMain_Insert(intType, dROW)
            Else
                subMain_Update(intType, rowFIND, dROW)
            End If
        End If
        ' gblnItemTenpo sets BUSYO to 99999, and gblnAllTenpo then sets TENPO as well. A type 3
        ' row with GTENGYO 5, GTENPO 12 and GBUNRI 300 and all three boxes checked adds into (5,
        ' 12, 0, 300), then (5, 99999, 0, 300), then (99999, 99999, 0, 300).
        If gblnItemTenpo Then
            '品別の場合は部門別
            gItemData.intBusyo = 99999
            objKey(0) = gItemData.intTenpo
            objKey(1) = gItemData.intBusyo
            objKey(2) = gItemData.intSUB
            objKey(3) = gItemData.lngITEM
            rowFIND = gdtbMain.Rows.Find(objKey)
            If rowFIND Is Nothing Then
                subMain_Insert(intType, dROW)
            Else
                subMain_Update(intType, rowFIND, dROW)
            End If
        End If
        If gblnAllTenpo Then
            '全店計
            gItemData.intTenpo = 99999
            gItemData.intBusyo = 99999
            objKey(0) = gItemData.intTenpo
            objKey(1) = gItemData.intBusyo
            objKey(2) = gItemData.intSUB
            objKey(3) = gItemData.lngITEM
            rowFIND = gdtbMain.Rows.Find(objKey)
            If rowFIND Is Nothing Then
                subMain_Insert(intType, dROW)
            Else
                subMain_Update(intType, rowFIND, dROW)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Creates a row with the current gItemData key and lets subMain_Update add the first amounts
    ''' onto the column defaults of 0. Only then is the row added, so the table never holds a keyed
    ''' row without its amounts.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim rowADD As DataRow
        rowADD = gdtbMain.NewRow()

        rowADD("TENPO") = gItemData.intTenpo
        rowADD("BUSYO") = gItemData.intBusyo
        rowADD("SUB") = gItemData.intSUB
        rowADD("ITEM") = gItemData.lngITEM

        Call subMain_Update(intType, rowADD, dROW)

        ' Rows.Add enforces the primary key. subRowData_Syori calls this only after Find found no
        ' row for the key, so the key is new at this point.
        gdtbMain.Rows.Add(rowADD)
    End Sub
    ''' <summary>
    ''' Picks the columns to add by report type and pass. Pass 1 adds opening stock and pass 2 the
    ''' period movements. Pass 3 adds expenses for types 1 and 2, and for other types it adds
    ''' nothing.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFIND As DataRow, ByVal dROW As DataRow)

        Select Case gintRbn1_Type
            Case 1
                '店舗別
                Select Case intType
                    Case 1
                        Call subMain_Update_SZAIKO(rowFIND, dROW)
                    Case 2
                        Call subMain_Update_Data(rowFIND, dROW)
                    Case 3
                        Call subMain_Update_KEIHI(rowFIND, dROW)

                End Select
            Case 2
                '部署別
                Select Case intType
                    Case 1
                        Call subMain_Update_SZAIKO(rowFIND, dROW)
                    Case 2
                        Call subMain_Update_Data(rowFIND, dROW)
                    Case 3
                        Call subMain_Update_KEIHI(rowFIND, dROW)

                End Select
            Case 3
                '分類別
                Select Case intType
                    Case 1
                        Call subMain_Update_SZAIKO(rowFIND, dROW)
                    Case 2
                        Call subMain_Update_Data(rowFIND, dROW)
                End Select
            Case 4
                '部門別
                Select Case intType
                    Case 1
                        Call subMain_Update_SZAIKO(rowFIND, dROW)
                    Case 2
                        Call subMain_Update_Data(rowFIND, dROW)
                End Select
            Case 5
                '仕入先別
                Select Case intType
                    Case 1
                        Call subMain_Update_SZAIKO(rowFIND, dROW)
                    Case 2
                        Call subMain_Update_Data(rowFIND, dROW)
                End Select
            ' Type 6 reads the _KOSU source columns instead of the _DKEI and _URKEI ones but adds
            ' them into the same target columns.
            Case 6
                Select Case intType
                    Case 1
                        Call subMain_Update_SZAIKO_KOSU(rowFIND, dROW)
                    Case 2
                        Call subMain_Update_Data_KOSU(rowFIND, dROW)
                End Select
            Case 7
                Select Case intType
                    Case 1
                        Call subMain_Update_SZAIKO(rowFIND, dROW)
                    Case 2
                        Call subMain_Update_Data(rowFIND, dROW)
                    Case 3
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' SZAIKO becomes the running sum of TOT1_DKEI over every source row that maps to this key. Two
    ''' rows with 300 and 200 leave it at 500.
    ''' </summary>
    Private Sub subMain_Update_SZAIKO(ByVal rowFIND As DataRow, ByVal dROW As DataRow)
        rowFIND("SZAIKO") = CDec(rowFIND("SZAIKO")) + CDec(dROW("TOT1_DKEI"))
    End Sub
    ''' <summary>
    ''' Each target is a running sum across source rows with the same key, starting from the column
    ''' default of 0, so several groups can add into one total row.
    ''' </summary>
    Private Sub subMain_Update_Data(ByVal rowFIND As DataRow, ByVal dROW As DataRow)
        rowFIND("SIIRE") = CDec(rowFIND("SIIRE")) + CDec(dROW("SIRALL_DKEI"))
        rowFIND("FURI") = CDec(rowFIND("FURI")) + CDec(dROW("IDOALL_DKEI"))
        rowFIND("URKEI") = CDec(rowFIND("URKEI")) + CDec(dROW("URIALL_URKEI"))
        rowFIND("UDKEI") = CDec(rowFIND("UDKEI")) + CDec(dROW("URIALL_DKEI"))
        rowFIND("ROSU") = CDec(rowFIND("ROSU")) + CDec(dROW("ZAI_R_DKEI"))
    End Sub
    Private Sub subMain_Update_SZAIKO_KOSU(ByVal rowFIND As DataRow, ByVal dROW As DataRow)
        rowFIND("SZAIKO") = CDec(rowFIND("SZAIKO")) + CDec(dROW("TOT1_KOSU"))
    End Sub
    ''' <summary>
    ''' URKEI is not touched in this variant, so for type 6 it stays 0. SubData_内部作成 then leaves
    ''' GENKAR and SORIR at 0, because URKEI is below 1.
    ''' </summary>
    Private Sub subMain_Update_Data_KOSU(ByVal rowFIND As DataRow, ByVal dROW As DataRow)
        rowFIND("SIIRE") = CDec(rowFIND("SIIRE")) + CDec(dROW("SIRALL_KOSU"))
        rowFIND("FURI") = CDec(rowFIND("FURI")) + CDec(dROW("IDOALL_KOSU"))
        rowFIND("UDKEI") = CDec(rowFIND("UDKEI")) + CDec(dROW("URIALL_KOSU"))
        rowFIND("ROSU") = CDec(rowFIND("ROSU")) + CDec(dROW("ZAI_R_KOSU"))
    End Sub
    ''' <summary>
    ''' Classifies an expense row by looking GFRKUBN up as the SUB key of gdtbSNAME, which
    ''' Fncデータ取得実行 loads from name group 51 before the queries. VALUE1 of 1 adds KEIHI_UKEI to
    ''' HANBAI, and 2 or 3 adds it to KANRI. An unknown code or any other VALUE1 drops the amount.
    ''' </summary>
    Private Sub subMain_Update_KEIHI(ByVal rowFIND As DataRow, ByVal dROW As DataRow)
        Dim rowF As DataRow
        Dim objKey(0) As Object
        Dim intKBN As Integer
        intKBN = dROW("GFRKUBN")
        objKey(0) = intKBN
        rowF = gdtbSNAME.Rows.Find(objKey)
        If rowF Is Nothing Then

        Else
            Select Case CInt(rowF("VALUE1"))
                Case 1
                    rowFIND("HANBAI") = CDec(rowFIND("HANBAI")) + CDec(dROW("KEIHI_UKEI"))
                Case 2, 3
                    rowFIND("KANRI") = CDec(rowFIND("KANRI")) + CDec(dROW("KEIHI_UKEI"))
            End Select
        End If

    End Sub
    ''' <summary>
    ''' TENPO, BUSYO, SUB and ITEM form the primary key that Rows.Find in subRowData_Syori searches.
    ''' Each numeric column defaults to 0, so a new row can be added into and calculated on without
    ''' null checks.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        gdtbMain.Clear()
        Dim Key(3) As DataColumn
        Key(0) = gdtbMain.Columns.Add("TENPO", GetType(System.Int32))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        Key(1) = gdtbMain.Columns.Add("BUSYO", GetType(System.Int32))
        gdtbMain.Columns("BUSYO").DefaultValue = 0
        Key(2) = gdtbMain.Columns.Add("SUB", GetType(System.Int64))
        gdtbMain.Columns("SUB").DefaultValue = 0
        Key(3) = gdtbMain.Columns.Add("ITEM", GetType(System.Int64))
        gdtbMain.Columns("ITEM").DefaultValue = 0

        gdtbMain.PrimaryKey = Key
        gdtbMain.Columns.Add("NAME", GetType(System.String))
        gdtbMain.Columns("NAME").DefaultValue = ""

        gdtbMain.Columns.Add("URKEI", GetType(System.Decimal))
        gdtbMain.Columns("URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("SZAIKO", GetType(System.Decimal))
        gdtbMain.Columns("SZAIKO").DefaultValue = 0

        gdtbMain.Columns.Add("SIIRE", GetType(System.Decimal))
        gdtbMain.Columns("SIIRE").DefaultValue = 0

        gdtbMain.Columns.Add("FURI", GetType(System.Decimal))
        gdtbMain.Columns("FURI").DefaultValue = 0

        gdtbMain.Columns.Add("EZAIKO", GetType(System.Decimal))
        gdtbMain.Columns("EZAIKO").DefaultValue = 0

        gdtbMain.Columns.Add("UDKEI", GetType(System.Decimal))
        gdtbMain.Columns("UDKEI").DefaultValue = 0

        gdtbMain.Columns.Add("ROSU", GetType(System.Decimal))
        gdtbMain.Columns("ROSU").DefaultValue = 0

        gdtbMain.Columns.Add("GENKAR", GetType(System.Decimal))
        gdtbMain.Columns("GENKAR").DefaultValue = 0

        gdtbMain.Columns.Add("SORI", GetType(System.Decimal))
        gdtbMain.Columns("SORI").DefaultValue = 0

        gdtbMain.Columns.Add("SORIR", GetType(System.Decimal))
        gdtbMain.Columns("SORIR").DefaultValue = 0

        gdtbMain.Columns.Add("HANBAI", GetType(System.Decimal))
        gdtbMain.Columns("HANBAI").DefaultValue = 0

        gdtbMain.Columns.Add("KANRI", GetType(System.Decimal))
        gdtbMain.Columns("KANRI").DefaultValue = 0

        gdtbMain.Columns.Add("ERIEKI", GetType(System.Decimal))
        gdtbMain.Columns("ERIEKI").DefaultValue = 0

        gdtbMain.Columns.Add("UKIN", GetType(System.Decimal))
        gdtbMain.Columns("UKIN").DefaultValue = 0

        gdtbMain.Columns.Add("DKIN", GetType(System.Decimal))
        gdtbMain.Columns("DKIN").DefaultValue = 0

        gdtbMain.Columns.Add("KZAIKO", GetType(System.Decimal))
        gdtbMain.Columns("KZAIKO").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Keyed by SUB alone, which is why subMain_Update_KEIHI can find a row with a one-element key
    ''' array.
    ''' </summary>
    Private Sub subSNAMEDataTable_Set()
        gdtbSNAME.Clear()
        Dim Key(0) As DataColumn

        Key(0) = gdtbSNAME.Columns.Add("SUB", GetType(System.Int64))
        gdtbSNAME.Columns("SUB").DefaultValue = 0
        gdtbSNAME.PrimaryKey = Key

        gdtbSNAME.Columns.Add("NM", GetType(System.String))
        gdtbSNAME.Columns("NM").DefaultValue = ""

        gdtbSNAME.Columns.Add("NM2", GetType(System.String))
        gdtbSNAME.Columns("NM2").DefaultValue = ""

        gdtbSNAME.Columns.Add("VALUE1", GetType(System.Int64))
        gdtbSNAME.Columns("VALUE1").DefaultValue = 0
        gdtbSNAME.Columns.Add("VALUE2", GetType(System.Int64))
        gdtbSNAME.Columns("VALUE2").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Keyed by TENPO and JAN together, with a name and two price columns that default to an empty
    ''' string and 0.
    ''' </summary>
    Private Sub subSyohnDataTable_Set()

        gdtbSyohn_H.Clear()
        Dim Key(1) As DataColumn
        Key(0) = gdtbSyohn_H.Columns.Add("TENPO", GetType(System.Int32))
        gdtbSyohn_H.Columns("TENPO").DefaultValue = 0
        Key(1) = gdtbSyohn_H.Columns.Add("JAN", GetType(System.Int64))
        gdtbSyohn_H.Columns("JAN").DefaultValue = 0
        gdtbSyohn_H.PrimaryKey = Key

        gdtbSyohn_H.Columns.Add("NAME", GetType(System.String))
        gdtbSyohn_H.Columns("NAME").DefaultValue = ""

        gdtbSyohn_H.Columns.Add("UKIN", GetType(System.Decimal))
        gdtbSyohn_H.Columns("UKIN").DefaultValue = 0

        gdtbSyohn_H.Columns.Add("DKIN", GetType(System.Decimal))
        gdtbSyohn_H.Columns("DKIN").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Handles function-key requests from the dialog; e is the key constant. The progress bar and
    ''' message line are reset before each action. Print, immediate print, PDF and CSV each need
    ''' fnc実行条件チェック and then Fncデータ取得実行 to succeed first, and gintPrintType 1, 2 or 3 is set before
    ''' mFrmRptPrint is shown.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim objRpt As New mFrmRptPrint
        Dim intRet As Integer
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            Select Case e
                ' Opens the settings form modally and redraws the function keys when it returns.
                Case C_F設定
                    Dim frmD As New FrmYD6001_設定
                    frmD.ShowDialog()
                    frmD.Dispose()
                    frmD = Nothing
                    .CntFP.cntsubFP_Disp(1)
                ' Copies the operator number from the dialog before closing it, so FormClosed
                ' saves the operator as it stands in the dialog.
                Case C_F終了
                    glngIni担当者 = .glngIni担当者
                    .Close()

                    '---------------------
                    Me.Close()
                Case C_F印刷
                    '------------------------
                    If fnc実行条件チェック() = True Then
                        '-----------
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 1
                            objRpt.ShowDialog()
                            objRpt.Dispose()
                            objRpt = Nothing
                        End If
                    End If
                Case C_F即印刷
                    '印字
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 2
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()
                            objRpt.ShowDialog()
                            objRpt.Dispose()
                            objRpt = Nothing
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case C_FＰＤＦ
                    '印字
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' The PDF report opens only when the save step returned status 0. Any
                            ' other status leaves the message subPDFFile_Out displayed.
                            intRet = subPDFFile_Out()
                            If intRet = 0 Then
                                gintPrintType = 3
                                objRpt.ShowDialog()
                                objRpt.Dispose()
                                objRpt = Nothing
                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case C_FＣＳＶ
                    '印字
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            Call subＣＳＶ書出処理()
                        End If
                    End If
            End Select
        End With
        e = 0
    End Sub
    ''' <summary>
    ''' Returns False with message 17 when the dialog has flagged an input error through mblnERR_On.
    ''' Otherwise it refreshes gintRbn1_Type and the check flags from the controls. Types 3 to 7
    ''' also need at least one of chk1_1 to chk1_3 checked, because without any of them
    ''' subRowData_Syori writes no rows for those types.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        fnc実行条件チェック = True
        With gFrmプリント範囲
            '------------------
            If .mblnERR_On Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
            Else
                Call SubRBox_CBox_Set()
                Select Case gintRbn1_Type
                    Case 3, 4, 5, 6, 7
                        '**************************************
                        '2011/06/22  リストボックスチェック
                        '**************************************
                        If .chk1_1.Checked = False And .chk1_2.Checked = False And .chk1_3.Checked = False Then
                            With gobjCommDB
                                If .FncGET_MSG(17, 17) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If

                            End With
                            .CntFP.cntsubFP_Disp(5)
                            fnc実行条件チェック = False
                        End If
                End Select
            End If
        End With
    End Function
    ''' <summary>
    ''' Turns the dialog's range boxes into filter entries of gFrm集計明細.gPara基本: 3 for 店舗, 5 for 分類,
    ''' 6 for 部門, 7 for 仕入先 and 37 for the カラー item. A full range (From 0 and To at or above the
    ''' item's maximum) sets no filter. Without a To control the From value is used as both bounds,
    ''' so From 12 gives the range 12 to 12.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()

        '  *******************************
        '   集計明細キー作成
        '  *******************************

        With gFrm集計明細

            '**** 店舗：３
            If gudt項目Data(C_店舗).mintFlag <> 0 Then
                '範囲設定
                '可否
                If gintIni処理店舗 = 99999 Then
                    ' A configured store of 99999 lets the user choose stores. Flag 10 or 11 takes
                    ' the list from the store selection form; otherwise the boxes apply. From 3
                    ' and To 7 filters stores 3 to 7, and From 0 with To 99999 switches the filter
                    ' off.
                    If gudt項目Data(C_店舗).mintFlag = 10 _
                        Or gudt項目Data(C_店舗).mintFlag = 11 Then

                        Call sub店舗_範囲_To_集計()

                    Else
                        ' CLng needs numeric text in both boxes; empty or non-numeric text raises
                        ' a conversion exception here.
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            '範囲
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    ' Any other configured store fixes the filter to that one store, whatever the
                    ' boxes hold.
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            '**** 分類：５
            If gudt項目Data(C_分類).mintFlag = 1 Then
                '範囲設定
                '可否
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then

                Else
                    '範囲
                    .gPara基本(5).blnWhereFlag = True
                    ' Unlike 店舗, a full 分類 range does not set blnWhereFlag to False. The flag then
                    ' keeps the value it had before this method ran.
                    If gudt項目Data(C_分類).mintToTxtFlag = 1 Then   '画面設定順対応  2011/3
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                    Else
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        '2011/10/03
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)

                    End If

                End If
            End If
            '**** 部門：６
            If gudt項目Data(C_部門).mintFlag <> 0 Then
                ' Flag 10 or 11 takes the 部門 list from the selection form through sub部門_範囲_To_集計
                ' instead of reading the boxes.
                If gudt項目Data(C_部門).mintFlag = 10 _
                    Or gudt項目Data(C_部門).mintFlag = 11 Then

                    Call sub部門_範囲_To_集計()

                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                        ' The jump only skips the rest of the 部門 block. The 仕入先 and item 17 blocks
                        ' still run, and the jump to 仕入先_End does the same for 仕入先.
                        GoTo 部門_End
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            '2011/10/03
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)

                        End If
                    End If
                End If
            End If
        部門_End:
            If gudt項目Data(C_仕入先).mintFlag <> 0 Then
                If gudt項目Data(C_仕入先).mintFlag = 10 _
                    Or gudt項目Data(C_仕入先).mintFlag = 11 Then

                    Call sub仕入先_範囲_To_集計()

                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                        GoTo 仕入先_End
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(C_仕入先).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            '2011/10/03
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If
        仕入先_End:
            ' The カラー item is considered only with Flag 1, so Flag 10 or 11 sets no filter for it.
            If gudt項目Data(C_カラー).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 99999 Then

                Else
                    .gPara基本(37).blnWhereFlag = True
                    If gudt項目Data(C_カラー).mintToTxtFlag = 1 Then
                        .gPara基本(37).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(37).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(37).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(37).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If
                End If
            End If

        End With
    End Sub
    ''' <summary>
    ''' Copies the selected entries of the store selection form into gFrm集計明細, in order, and leaves
    ''' mintTENPO_Free_MAX at their count. Codes 1, 2, 5 with the first and third selected give
    ''' mudtTENPO_SET = {1, 5} and a count of 2. With none selected the array is empty and the count
    ''' 0, while filter 3 stays switched on.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intI As Integer
        Dim intCount As Integer
        Dim intR As Integer
        intCount = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        With gFrm集計明細
            intR = -1
            .gPara基本(3).blnWhereFlag = True
            ' ReDim to -1 creates an empty array, which the loop grows one element at a time with
            ' ReDim Preserve.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For intI = 0 To intCount - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                    intR = intR + 1
                    .mintTENPO_Free_MAX = intR + 1
                    ReDim Preserve .mudtTENPO_SET(intR)
                    .mudtTENPO_SET(intR) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub
    ''' <summary>
    ''' Does the same for 部門 entries flagged blnBSEL: they go into mudtBUMON_SET, and filter 6 is
    ''' switched on.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim intI As Integer
        Dim intCount As Integer
        Dim intR As Integer
        intCount = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細
            intR = -1
            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True


            For intI = 0 To intCount - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                    intR = intR + 1
                    .mintBUMON_Free_MAX = intR + 1
                    ReDim Preserve .mudtBUMON_SET(intR)
                    .mudtBUMON_SET(intR) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub
    ''' <summary>
    ''' Does the same for 仕入先 entries flagged blnSEL: they go into mudtSIIRE_SET, and filter 7 is
    ''' switched on.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim intI As Integer
        Dim intCount As Integer
        Dim intR As Integer
        intCount = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細
            intR = -1
            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For intI = 0 To intCount - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL = True Then
                    intR = intR + 1
                    .mintSIIRE_Free_MAX = intR + 1
                    ReDim Preserve .mudtSIIRE_SET(intR)
                    .mudtSIIRE_SET(intR) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub
    ''' <summary>
    ''' Does the same for the maker selection form: entries flagged blnSEL go into mudtMAKER_SET,
    ''' and filter 8 is switched on.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim intI As Integer
        Dim intCount As Integer
        Dim intR As Integer
        intCount = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細
            intR = -1
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For intI = 0 To intCount - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True Then
                    intR = intR + 1
                    .mintMAKER_Free_MAX = intR + 1
                    ReDim Preserve .mudtMAKER_SET(intR)
                    .mudtMAKER_SET(intR) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub
    ''' <summary>
    ''' Does the same for the 季節 selection form: entries flagged blnSEL go into mudtKISETU_SET, and
    ''' filter 29 is switched on.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim intI As Integer
        Dim intCount As Integer
        Dim intR As Integer
        intCount = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細
            intR = -1
            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True
            For intI = 0 To intCount - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL = True Then
                    intR = intR + 1
                    .mintKISETU_Free_MAX = intR + 1
                    ReDim Preserve .mudtKISETU_SET(intR)
                    .mudtKISETU_SET(intR) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub
    '-------------------------------------
    '   PDFファイル書出し処理    2011/01
    '-------------------------------------
    Private Function subPDFFile_Out() As Integer
        ' Runs the shared save-file step with PDF settings and returns its status. Status 0 shows
        ' message 29, 1 and 2 show messages 21 and 22, and any other value message 20. The PDF
        ' always starts in gstrIniPDF_PATH; unlike the CSV export, no last-used folder is kept.
        Dim intPrint As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "ＰＤＦ書出し"

        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        ' The mstrCSV_ fields of the common object serve both exports, so these assignments
        ' replace whatever a previous CSV export left there.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "_" + gstrPGMID + ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()
        intPrint = gobjCommDB.mintCSV_Write_Status
        If intPrint = 0 Then
            With gobjCommDB
                If .FncGET_MSG(29, 29) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf intPrint = 1 Then
            With gobjCommDB
                If .FncGET_MSG(21, 21) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intPrint = 2 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If
        Return intPrint
    End Function
    Private Function Fncデータ取得実行() As Boolean
        ' Runs the build in order: read the options, compute the dates, load the expense classes,
        ' clear gdtbMain, run the opening, period and (types 1 and 2 only) expense passes, sort,
        ' derive the computed columns and count rows. blnDataStart turns False at the first
        ' cancelled pass, and every later stage is skipped.
        Dim blnDataStart As Boolean = True

        ' Same columns as the primary key. CSV rows and printouts come out grouped by TENPO, then
        ' BUSYO, SUB and ITEM, so the 99999 total rows follow smaller codes.
        Dim strSORT As String = " TENPO , BUSYO , SUB , ITEM "
        Dim strSQL As String
        Dim dtbW As DataTable
        Dim dtvW As DataView
        Dim drvW As DataRowView

        With gFrmプリント範囲
            ' The progress bar counts 1 to 7 across the stages below.
            .CntFP.mcntFPintPbar(0) = 7
            .CntFP.mcntFPintPbar(1) = 1

            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            SubMSG_Display_1(37, 37)    '"　　　　　　　　　　処　理　中　で　す・・・お　待　ち　下　さ　い　　　　　　　　　"

            Call SubRBox_CBox_Set()


            ' The three チェック1 boxes become the flags subRowData_Syori reads: chk1_1 the rows under
            ' the plain key, chk1_2 the rows with BUSYO 99999, chk1_3 the rows with both TENPO and
            ' BUSYO 99999.
            gblnBusyo = gblnChk1_Flag1       '  部署計追加
            gblnItemTenpo = gblnChk1_Flag2
            gblnAllTenpo = gblnChk1_Flag3


            Call subDate_SET()

            '----------------------
            strSQL = ""
            ' Loads name group 51 for the company into gdtbSNAME. subMain_Update_KEIHI looks
            ' expense codes up in it during the expense pass.
            With gobjSNAME
                .subその他名_Clear_All()       '   共通その他領域初期化
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = 51
                .mudtSNAME(0).mlngSUB = 0
                strSQL = .fncSNAME_Select
                .FncSQL_DataTable_Get(gdtbSNAME, strSQL)
            End With

            '------------------------------------
            gdtbMain.Clear()

            ' gdtbMain is cleared just before this, so each run starts from empty sums, and all
            ' passes then add into the same rows.
            If blnDataStart = True Then
                .CntFP.mcntFPintPbar(1) = 2
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()
                blnDataStart = FncData_Get_初期在庫()
            End If

            If blnDataStart = True Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()
                blnDataStart = FncData_Get_期間()
            End If
            If blnDataStart = True Then
                .CntFP.mcntFPintPbar(1) = 4
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()
                Select Case gintRbn1_Type
                    Case 1, 2
                        blnDataStart = FncData_Get_経費()
                End Select
            End If

            If blnDataStart = True Then
                .CntFP.mcntFPintPbar(1) = 5
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                ' Sorting goes through DefaultView into a Clone, which keeps the schema and
                ' primary key. ImportRow copies each row in view order, and gdtbMain then refers
                ' to the sorted copy.
                dtvW = gdtbMain.DefaultView
                dtbW = gdtbMain.Clone
                dtvW.Sort = strSORT

                For Each drvW In dtvW
                    dtbW.ImportRow(drvW.Row)

                Next
                gdtbMain.Clear()
                gdtbMain = dtbW

            End If

            If blnDataStart = True Then
                .CntFP.mcntFPintPbar(1) = 6
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()
                SubData_内部作成()

            End If
            If blnDataStart = True Then
                .CntFP.mcntFPintPbar(1) = 7
                .CntFP.cntsubFP_Disp(6)
                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)
                ' An empty result shows message 15 and returns False, so no report or file is
                ' produced.
                mdecRec_Cnt = gdtbMain.Rows.Count
                If mdecRec_Cnt = 0 Then
                    blnDataStart = False
                    SubMSG_Display_2(15, 15)        '"該当データなし"
                    .txtカラーFrom.Focus()
                End If
            End If

        End With

        Return blnDataStart
    End Function
    Private Function FncData_Get_初期在庫() As Boolean
        ' Sets up gFrm集計明細 for a query on the single day glngDate_S (both bounds equal) and merges
        ' the result as pass 1. subPara_new resets the parameters, the shared filters are rebuilt,
        ' and the group levels per report type give the columns that subRowData_Syori reads. A
        ' cancel returns False without merging anything.
        FncData_Get_初期在庫 = True
        With gFrm集計明細
            .subPara_new()        ' パラメータ初期化
            '-----------------------
            '条件設定

            ' 情報データ
            .gintDataTableNo = 1       ' データセットテーブル指定

            ' データ取得処理
            .gintBaraType = C_バラ

            'イベント処理
            .gblnFrmDisp = True
            .gintTanaDate = 0

            ' Each pass rebuilds the filters after subPara_new, so all passes use the same ranges
            ' as long as the dialog is unchanged.
            Call sub集計明細_共通項目作成()
            Select Case gintRbn1_Type
                Case 1
                    .gPara基本(37).intGroup = 0

                Case 2
                    .gPara基本(3).intGroup = 0

                Case 3
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(5).intGroup = 2

                Case 4
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(5).intGroup = 2
                    .gPara基本(6).intGroup = 3

                Case 5
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(7).intGroup = 2
                Case 6, 7
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(7).intGroup = 2
                    .gPara基本(10).intGroup = 3
            End Select

            '*** ヒント句
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_3) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_3) */ "

            ' 取得レベル
            '期間設定
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = glngDate_S
            .gPara基本(1).lngTo = glngDate_S


            '初在庫

            .gPara取得(41).blnGetFlag = True

            '仕入
            .gPara取得(1).blnGetFlag = True
            ' intTotal41 is 1 for get entries 1, 7, 8, 9 and 10 and -1 for 11 and 12. The values
            ' are only handed to gFrm集計明細 here.
            .gPara取得(1).intTotal41 = 1

            '振替
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1

            '売上
            '2011/05/19
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1

            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = -1

            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = -1

            ' 明細取得レベル
            ' データの明細対象フラグの設定

            '期間
            .gPara明細(1).blnGetFlag = True
            .gPara明細(2).blnGetFlag = True

            '***************************************************
            'データのオープン
            '***************************************************
            .ShowDialog()

            ' The query runs while gFrm集計明細 is shown modally. gblnCancel set on return makes the
            ' pass return False without merging.
            If .gblnCancel = False Then
                Call subdtbData_To_dtbMain_Syori(1)
            Else
                FncData_Get_初期在庫 = False
                Exit Function
            End If

        End With
    End Function
    Private Function FncData_Get_期間() As Boolean
        ' Same setup as the opening pass, but over glngDate_S to glngDate_E. It adds get entries
        ' 51, 53, 54 and 3 and detail entry 4, and merges the result as pass 2.
        FncData_Get_期間 = True
        With gFrm集計明細
            .subPara_new()        ' パラメータ初期化
            '-----------------------
            '条件設定

            ' 情報データ
            .gintDataTableNo = 1       ' データセットテーブル指定

            ' データ取得処理
            .gintBaraType = C_バラ

            'イベント処理
            .gblnFrmDisp = True
            .gintTanaDate = 0

            Call sub集計明細_共通項目作成()
            Select Case gintRbn1_Type
                Case 1
                    .gPara基本(37).intGroup = 0

                Case 2
                    .gPara基本(3).intGroup = 0

                Case 3
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(5).intGroup = 2

                Case 4
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(5).intGroup = 2
                    .gPara基本(6).intGroup = 3

                Case 5
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(7).intGroup = 2
                Case 6, 7
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(7).intGroup = 2
                    .gPara基本(10).intGroup = 3
            End Select

            '*** ヒント句
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_3) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_3) */ "

            ' 取得レベル
            '期間設定
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = glngDate_S
            .gPara基本(1).lngTo = glngDate_E


            '仕入
            .gPara取得(51).blnGetFlag = True

            '振替
            .gPara取得(53).blnGetFlag = True

            '売上
            .gPara取得(54).blnGetFlag = True
            .gPara取得(3).blnGetFlag = True

            ' 明細取得レベル
            ' データの明細対象フラグの設定

            '期間
            .gPara明細(1).blnGetFlag = True
            .gPara明細(2).blnGetFlag = True

            '仕入区分
            .gPara明細(4).blnGetFlag = True

            '***************************************************
            'データのオープン
            '***************************************************
            .ShowDialog()

            If .gblnCancel = False Then
                Call subdtbData_To_dtbMain_Syori(2)
            Else
                FncData_Get_期間 = False
                Exit Function
            End If

        End With
    End Function
    Private Function FncData_Get_経費() As Boolean
        ' Called only for types 1 and 2. It groups by 37 for type 1 or 3 for type 2, then by 40,
        ' fetches entry 57 with detail 3 over the period and merges the result as pass 3.
        FncData_Get_経費 = True
        With gFrm集計明細
            .subPara_new()        ' パラメータ初期化
            '-----------------------
            '条件設定

            ' 情報データ
            .gintDataTableNo = 1       ' データセットテーブル指定

            ' データ取得処理
            .gintBaraType = C_バラ

            'イベント処理
            .gblnFrmDisp = True
            .gintTanaDate = 0

            Call sub集計明細_共通項目作成()
            Select Case gintRbn1_Type
                Case 1
                    .gPara基本(37).intGroup = 0

                Case 2
                    .gPara基本(3).intGroup = 0


            End Select
            ' Group level 1 on entry 40 follows the type's level 0 group, so each result row
            ' carries a GFRKUBN value for subMain_Update_KEIHI to classify.
            .gPara基本(40).intGroup = 1

            ' 取得レベル
            '期間設定
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = glngDate_S
            .gPara基本(1).lngTo = glngDate_E

            .gPara取得(57).blnGetFlag = True


            ' 明細取得レベル

            .gPara明細(3).blnGetFlag = True

            '***************************************************
            'データのオープン
            '***************************************************
            .ShowDialog()

            If .gblnCancel = False Then
                Call subdtbData_To_dtbMain_Syori(3)
            Else
                FncData_Get_経費 = False
                Exit Function
            End If

        End With
    End Function
    ''' <summary>
    ''' Fills the names and derived columns of every gdtbMain row after the merge. SZAIKO 100, SIIRE
    ''' 50, FURI 10, UDKEI 30 and ROSU -5 give EZAIKO 125 and KZAIKO 120. URKEI 1000 with UDKEI 600
    ''' gives GENKAR 60, SORI 400 and SORIR 40, and HANBAI 100 with KANRI 50 then gives ERIEKI 250.
    ''' </summary>
    Private Sub SubData_内部作成()

        Dim rowTBL As DataRow
        Dim intI As Integer
        '------------------------------------
        For intI = 0 To gdtbMain.Rows.Count - 1
            rowTBL = gdtbMain.Rows(intI)

            ' Types 6 and 7 get no NAME here; their CSV lines take the item name through
            ' SubSyohn_Get instead.
            Select Case gintRbn1_Type
                Case 1
                    '品番
                    rowTBL("NAME") = fncColor_Nm_Get(rowTBL("ITEM"))
                Case 2
                    rowTBL("NAME") = fncTenpo_Nm_Get(rowTBL("ITEM"))
                Case 3
                    rowTBL("NAME") = fncBunri_Nm_Get(rowTBL("ITEM"))

                Case 4
                    rowTBL("NAME") = fncBumon_Nm_Get(rowTBL("ITEM"))
                Case 5
                    rowTBL("NAME") = fncSiire_Nm_Get(rowTBL("ITEM"))

            End Select

            rowTBL("EZAIKO") = CDec(rowTBL("SZAIKO")) + CDec(rowTBL("SIIRE")) + CDec(rowTBL("FURI")) - CDec(rowTBL("UDKEI")) + CDec(rowTBL("ROSU"))
            ' The ratio is computed only when both amounts are at least 1. Otherwise GENKAR keeps
            ' its default of 0, and the division never sees a zero base.
            If CDec(rowTBL("UDKEI")) < 1 Or CDec(rowTBL("URKEI")) < 1 Then

            Else
                rowTBL("GENKAR") = CDec(rowTBL("UDKEI")) / CDec(rowTBL("URKEI")) * 100
            End If
            rowTBL("SORI") = CDec(rowTBL("URKEI")) - CDec(rowTBL("UDKEI"))
            ' A SORI below 1 also leaves SORIR at 0, so a loss never produces a negative
            ' percentage.
            If CDec(rowTBL("SORI")) < 1 Or CDec(rowTBL("URKEI")) < 1 Then

            Else
                rowTBL("SORIR") = CDec(rowTBL("SORI")) / CDec(rowTBL("URKEI")) * 100
            End If

            rowTBL("ERIEKI") = CDec(rowTBL("SORI")) - CDec(rowTBL("HANBAI")) - CDec(rowTBL("KANRI"))
            rowTBL("KZAIKO") = CDec(rowTBL("EZAIKO")) + CDec(rowTBL("ROSU"))

        Next


    End Sub
    ''' <summary>
    ''' Sets glngDate_S and glngDate_E from the ラジオ2 choice. Choice 1 uses the From date for both
    ''' bounds, 2 to 5 take the week, month, quarter or year bounds that gobj日付管理 works out, and 6
    ''' uses From and To. Slashes are removed so the typed date converts to a number. Any other type
    ''' keeps the previous values.
    ''' </summary>
    Private Sub subDate_SET()

        With gFrmプリント範囲
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            gobj日付管理.mintStartDate = Replace(.txt日付From.Text, "/", "")
            gobj日付管理.mintEndDate = Replace(.txt日付From.Text, "/", "")
            ' Both range calculations must run before the Select below reads the mintStart and
            ' mintEnd values they produce.
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()
        End With
        Select Case gintRbn2_Type
            Case 1
                glngDate_S = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
                glngDate_E = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")

            Case 2
                glngDate_S = gobj日付管理.mintStart週日付
                glngDate_E = gobj日付管理.mintEnd週日付
            Case 3
                glngDate_S = gobj日付管理.mintStart月日付
                glngDate_E = gobj日付管理.mintEnd月日付

            Case 4
                glngDate_S = gobj日付管理.mintStart４半日付
                glngDate_E = gobj日付管理.mintEnd４半日付
            Case 5
                glngDate_S = gobj日付管理.mintStart年日付
                glngDate_E = gobj日付管理.mintEnd年日付
            Case 6
                glngDate_S = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
                glngDate_E = Replace(gFrmプリント範囲.txt日付To.Text, "/", "")
        End Select
    End Sub
    ''' <summary>
    ''' Rebuilds each option global from the controls. All are reset first, and a group is read only
    ''' when its definition Flag is 1. In a radio group the first checked button wins. A group with
    ''' Flag 0, or with no button checked, leaves its type at 0, and like 8 that value matches no
    ''' case in the report code.
    ''' </summary>
    Private Sub SubRBox_CBox_Set()

        gintRbn1_Type = 0
        gintRbn2_Type = 0
        gintRbn3_Type = 0
        gblnChk1_Flag1 = False
        gblnChk1_Flag2 = False
        gblnChk1_Flag3 = False
        gblnChk1_Flag4 = False
        gblnChk1_Flag5 = False
        gblnChk1_Flag6 = False
        gblnChk1_Flag7 = False
        gblnChk1_Flag8 = False

        gblnChk2_Flag1 = False
        gblnChk2_Flag2 = False
        gblnChk2_Flag3 = False
        gblnChk2_Flag4 = False
        gblnChk2_Flag5 = False
        gblnChk2_Flag6 = False
        gblnChk2_Flag7 = False
        gblnChk2_Flag8 = False


        With gFrmプリント範囲
            ' Buttons are tested from 1 upward. If more than one reported Checked, the lowest
            ' index would be used.
            If .gudtラジオボックス項目Data(C_ラジオ1).mintFlag = 1 Then
                If .rbn1_1.Checked = True Then
                    gintRbn1_Type = 1
                ElseIf .rbn1_2.Checked = True Then
                    gintRbn1_Type = 2
                ElseIf .rbn1_3.Checked = True Then
                    gintRbn1_Type = 3
                ElseIf .rbn1_4.Checked = True Then
                    gintRbn1_Type = 4
                ElseIf .rbn1_5.Checked = True Then
                    gintRbn1_Type = 5
                ElseIf .rbn1_6.Checked = True Then
                    gintRbn1_Type = 6
                ElseIf .rbn1_7.Checked = True Then
                    gintRbn1_Type = 7
                ElseIf .rbn1_8.Checked = True Then
                    gintRbn1_Type = 8

                End If
            End If
            If .gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
                If .rbn2_1.Checked = True Then
                    gintRbn2_Type = 1
                ElseIf .rbn2_2.Checked = True Then
                    gintRbn2_Type = 2
                ElseIf .rbn2_3.Checked = True Then
                    gintRbn2_Type = 3
                ElseIf .rbn2_4.Checked = True Then
                    gintRbn2_Type = 4
                ElseIf .rbn2_5.Checked = True Then
                    gintRbn2_Type = 5
                ElseIf .rbn2_6.Checked = True Then
                    gintRbn2_Type = 6
                ElseIf .rbn2_7.Checked = True Then
                    gintRbn2_Type = 7
                ElseIf .rbn2_8.Checked = True Then
                    gintRbn2_Type = 8

                End If
            End If
            If .gudtラジオボックス項目Data(C_ラジオ3).mintFlag = 1 Then
                If .rbn3_1.Checked = True Then
                    gintRbn3_Type = 1
                ElseIf .rbn3_2.Checked = True Then
                    gintRbn3_Type = 2
                ElseIf .rbn3_3.Checked = True Then
                    gintRbn3_Type = 3
                ElseIf .rbn3_4.Checked = True Then
                    gintRbn3_Type = 4
                ElseIf .rbn3_5.Checked = True Then
                    gintRbn3_Type = 5
                ElseIf .rbn3_6.Checked = True Then
                    gintRbn3_Type = 6
                ElseIf .rbn3_7.Checked = True Then
                    gintRbn3_Type = 7
                ElseIf .rbn3_8.Checked = True Then
                    gintRbn3_Type = 8

                End If
            End If
            If .gudtチェックボックス項目Data(C_チェック1).mintFlag = 1 Then
                If .chk1_1.Checked = True Then
                    gblnChk1_Flag1 = True
                End If
                If .chk1_2.Checked = True Then
                    gblnChk1_Flag2 = True
                End If
                If .chk1_3.Checked = True Then
                    gblnChk1_Flag3 = True
                End If
                If .chk1_4.Checked = True Then
                    gblnChk1_Flag4 = True
                End If
                If .chk1_5.Checked = True Then
                    gblnChk1_Flag5 = True
                End If
                If .chk1_6.Checked = True Then
                    gblnChk1_Flag6 = True
                End If
                If .chk1_7.Checked = True Then
                    gblnChk1_Flag7 = True
                End If
                If .chk1_8.Checked = True Then
                    gblnChk1_Flag8 = True

                End If
            End If
            If .gudtチェックボックス項目Data(C_チェック2).mintFlag = 1 Then
                If .chk2_1.Checked = True Then
                    gblnChk2_Flag1 = True
                End If
                If .chk2_2.Checked = True Then
                    gblnChk2_Flag2 = True
                End If
                If .chk2_3.Checked = True Then
                    gblnChk2_Flag3 = True
                End If
                If .chk2_4.Checked = True Then
                    gblnChk2_Flag4 = True
                End If
                If .chk2_5.Checked = True Then
                    gblnChk2_Flag5 = True
                End If
                If .chk2_6.Checked = True Then
                    gblnChk2_Flag6 = True
                End If
                If .chk2_7.Checked = True Then
                    gblnChk2_Flag7 = True
                End If
                If .chk2_8.Checked = True Then
                    gblnChk2_Flag8 = True

                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Each field holds one comma-separated definition line, stored as an XML element of the same
    ''' name. If an element is missing, its field stays Nothing and splits into a single empty
    ''' field. Indexing that field then fails inside the Try of subXml_画面定義_Read, which shows
    ''' message 90 and ends the program.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure

End Class
