''' <summary>
''' Checks the rows FncFetch leaves in gdtbMain for type 2 and type 4 over the closing month that
''' holds 2026/11/25. It covers the amounts summed per store row and whether one period's closing
''' stock is the next day's opening stock. It also covers the store range filter and whether the
''' 99999 total rows add up.
''' </summary>
Public Class FetchTests
    <Fact>
    Public Sub Type2_Month_SumsPerTenpo_WithOpeningStockAndExpenses()
        Dim dtb As DataTable = Nothing
        RunProgram(Sub()
                       SubChoose(2, 3, "2026/11/25")
                       FncFetch()
                       ' Takes a copy inside the run, so the assertions work on a snapshot of that
                       ' fetch.
                       dtb = gdtbMain.Copy()
                   End Sub)
        ' A key over all four columns lets Rows.Find pick one row per store item.
        dtb.PrimaryKey = {dtb.Columns("TENPO"), dtb.Columns("BUSYO"), dtb.Columns("SUB"), dtb.Columns("ITEM")}
        Dim r11 = dtb.Rows.Find(New Object() {0, 0, 0L, 11L})
        ' The stock figures agree: 14000 + 4000 − 1000 − 6800 − 200 = 10000, the closing stock.
        Assert.Equal({14000D, 4000D, -1000D, 10200D, 6800D, -200D, 10000D, 500D, 300D},
                     {"SZAIKO", "SIIRE", "FURI", "URKEI", "UDKEI", "ROSU", "EZAIKO", "HANBAI", "KANRI"}.Select(Function(c) CDec(r11(c))))
        Dim r12 = dtb.Rows.Find(New Object() {0, 0, 0L, 12L})
        Assert.Equal({39600D, 0D, 700D}, {"EZAIKO", "HANBAI", "KANRI"}.Select(Function(c) CDec(r12(c))))
        Assert.Equal("本店食品", r11("NAME"))
        Assert.Equal(3, dtb.Rows.Count)
    End Sub

    <Fact>
    Public Sub ClosingStockOfAMonth_IsOpeningStockOfTheNextDay()
        Dim decE As New Dictionary(Of Long, Decimal), decS As New Dictionary(Of Long, Decimal)
        RunProgram(Sub()
                       SubChoose(2, 3, "2026/11/25")
                       FncFetch()
                       For Each r As DataRow In gdtbMain.Rows : decE(r("ITEM")) = r("EZAIKO") : Next
                       ' Option 3 from 11/25 gives the month ending 12/20, and option 1 from 12/21
                       ' gives that single day, the day after the month's end.
                       SubChoose(2, 1, "2026/12/21")
                       FncFetch()
                       For Each r As DataRow In gdtbMain.Rows : decS(r("ITEM")) = r("SZAIKO") : Next
                   End Sub)
        ' xUnit compares the two dictionaries key by key and value by value.
        Assert.Equal(decE, decS)
    End Sub

    <Fact>
    Public Sub TenpoRange_KeepsOtherTenpoOut()
        Dim lstItems As New List(Of Long)
        RunProgram(Sub()
                       SubChoose(2, 3, "2026/11/25")
                       gFrmプリント範囲.txt店舗From.Text = "12"
                       ' Only codes from 12 to 21 pass, so 11 is left out.
                       gFrmプリント範囲.txt店舗To.Text = "21"
                       FncFetch()
                       lstItems = gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("ITEM"))).ToList()
                   End Sub)
        Assert.Equal({12L, 21L}, lstItems)
    End Sub

    <Fact>
    Public Sub Type4_TotalRowsAddUp()
        Dim dtb As DataTable = Nothing
        RunProgram(Sub()
                       SubChoose(4, 3, "2026/11/25")
                       gFrmプリント範囲.chk1_2.Checked = True
                       gFrmプリント範囲.chk1_3.Checked = True
                       FncFetch()
                       dtb = gdtbMain.Copy()
                   End Sub)
        Dim fncSum = Function(strWhere As String) dtb.Select(strWhere).Sum(Function(r) CDec(r("URKEI")))
        ' Store 1's department rows add up to its 99999 row, and the rows of all stores add up to
        ' the 99999/99999 grand total of 19500.
        Assert.Equal(fncSum("TENPO = 1 AND BUSYO < 99999"), fncSum("TENPO = 1 AND BUSYO = 99999"))
        Assert.Equal(fncSum("TENPO < 99999 AND BUSYO < 99999"), fncSum("TENPO = 99999 AND BUSYO = 99999"))
        Assert.Equal(19500D, fncSum("TENPO = 99999 AND BUSYO = 99999"))
        Assert.Equal(6800D - 800D, CDec(dtb.Select("TENPO = 1 AND BUSYO = 11 AND ITEM = 101")(0)("UDKEI")))
    End Sub
End Class
