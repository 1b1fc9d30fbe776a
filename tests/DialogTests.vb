''' <summary>
''' Drives the print-range dialog directly. Choosing a report type changes the title and which range
''' boxes show, and an out-of-range code sets the error flag, so F5 refuses to fetch. Types 3 to 7
''' need a total box ticked, and the stores ticked in the list reach the fetch as a filter. F13
''' changes the operator, and the settings file then holds the new operator and the last CSV folder.
''' </summary>
Public Class DialogTests
    <Fact>
    Public Sub ReportType_ChangesTitleAndRanges()
        Dim strStart As String = "", blnNoRange As Boolean, strTitle As String = "", blnShown As Boolean
        RunProgram(Sub()
                       With gFrmプリント範囲
                           strStart = .CntHP.mcntHP_NAME(0)
                           ' The opening report type, by store, shows none of the four range
                           ' boxes.
                           blnNoRange = Not (.txt店舗From.Visible Or .txt分類From.Visible Or .txt部門From.Visible Or .txt仕入先From.Visible)
                           .rbn1_4.Checked = True
                           strTitle = .CntHP.mcntHP_NAME(0)
                           ' The by-department type shows the store, class and department ranges
                           ' but not the supplier one.
                           blnShown = .txt店舗From.Visible And .txt分類From.Visible And .txt部門From.Visible And Not .txt仕入先From.Visible
                       End With
                   End Sub)
        Assert.Equal("店舗別レポート(月次)", strStart)
        Assert.True(blnNoRange)
        Assert.Equal("部門別レポート(月次)", strTitle)
        Assert.True(blnShown)
    End Sub

    <Fact>
    Public Sub CodeOutOfRange_SetsErrorAndF5RefusesWithoutFetching()
        Dim blnErr As Boolean, strMsg As String = "", intRows As Integer = -1
        RunProgram(Sub()
                       SubChoose(2, 3, "2026/11/25")
                       With gFrmプリント範囲
                           ' The code is typed while txt店舗From has focus, and focus then moves to
                           ' txt店舗To, so the check made on leaving the box has run before
                           ' mblnERR_On is read.
                           .txt店舗From.Focus()
                           .txt店舗From.Text = "123456"
                           .txt店舗To.Focus()
                           blnErr = .mblnERR_On
                           SubKey(5)
                           strMsg = .CntFP.mcntFPstrMsg
                           intRows = gdtbMain.Rows.Count
                       End With
                   End Sub)
        Assert.True(blnErr)
        Assert.Equal("MSG17", strMsg)
        ' gdtbMain has no rows because F5 refused before any fetch.
        Assert.Equal(0, intRows)
    End Sub

    <Fact>
    Public Sub TypesThreeToSeven_WithNoTotalBoxTicked_AreRefused()
        Dim strMsg As String = ""
        RunProgram(Sub()
                       SubChoose(3, 3, "2026/11/25")
                       With gFrmプリント範囲
                           ' Unticking chk1_1 leaves no total box ticked for type 3.
                           .chk1_1.Checked = False
                           SubKey(5)
                           strMsg = .CntFP.mcntFPstrMsg
                       End With
                   End Sub)
        Assert.Equal("MSG17", strMsg)
    End Sub

    <Fact>
    Public Sub StoreList_ReachesTheFetchAsTheTickedCodes()
        Dim lstItems As New List(Of Long)
        SubDefinition("部署*: 　　　  ,0001,", "部署*: 　　　  ,0010,")
        RunProgram(Sub()
                       SubChoose(2, 3, "2026/11/25")
                       ' Rbn1Chg sets the flag of a shown range to 1; the definition's 10 is put back.
                       gudt項目Data(1).mintFlag = 10
                       With gFrmプリント範囲.gFrm店舗選択
                           .SetItemChecked(0, True)
                           .SetItemChecked(2, True)
                       End With
                       ' Lets the window messages from the ticks be handled before the fetch reads
                       ' the list.
                       Application.DoEvents()
                       FncFetch()
                       lstItems = gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("ITEM"))).ToList()
                   End Sub, blnKeepDefinition:=True)
        ' The unfiltered type 2 fetch also returns store 12; ticking the first and third entries
        ' keeps only 11 and 21.
        Assert.Equal({11L, 21L}, lstItems)
    End Sub

    <Fact>
    Public Sub F13_ChangesTheOperator_AndF1SavesItWithTheLastCsvFolder()
        Dim strFolder = Path.Combine(gstrTestPath, "CSV2")
        Directory.CreateDirectory(strFolder)
        ' The operator prompt answers 42 without a dialog. The prompt is put back to InputBox
        ' after the run, but only if RunProgram returns normally.
        Frmプリント範囲.mFrmプリント範囲.gfncInput = Function(strPrompt) "42"
        RunProgram(Sub()
                       SubChoose(1, 3, "2026/11/25")
                       SubSaveAs(Path.Combine(strFolder, "x.csv"))
                       SubKey(8)
                       SubKey(13)
                   End Sub)
        Frmプリント範囲.mFrmプリント範囲.gfncInput = Function(strPrompt) InputBox(strPrompt)
        Dim strSet = File.ReadAllText(gstrAppPath & "/INI/共通初期設定.xml", Text.Encoding.GetEncoding("Shift_JIS"))
        ' 42 is saved padded to five digits, in the form of the default operator 00001.
        Assert.Contains("<Xml担当者>00042</Xml担当者>", strSet)
        ' The folder chosen in the F8 save dialog is the one stored as the last CSV write folder.
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & strFolder & "</XmlCSV_WRITE_PATHLast>", strSet)
    End Sub
End Class
