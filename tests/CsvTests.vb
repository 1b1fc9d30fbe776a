Public Class CsvTests
    ''' <summary>
    ''' Every test writes to this one path, so FncCsv deletes it first; File.Delete does nothing
    ''' when the file is absent, and a leftover file can't pass for new output.
    ''' </summary>
    Private ReadOnly mstrFile As String = gstrTestPath & "/CSV/test.csv"

    ''' <summary>F8 with the save dialog answered with the test's file; the lines written.</summary>
    Private Function FncCsv(ByVal actChoose As Action) As String()
        File.Delete(mstrFile)
        RunProgram(Sub()
                       actChoose()
                       SubSaveAs(mstrFile)
                       SubKey(8)
                   End Sub)
        ' Reads in Shift_JIS, the encoding pfcCSV_Write_Item writes in; any other encoding would
        ' garble the Japanese headings and names.
        Return File.ReadAllLines(mstrFile, Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub Type1_HeadingTitleAndOneLinePerStore()
        Dim strLines = FncCsv(Sub() SubChoose(1, 3, "2026/11/25"))
        Assert.Equal("店舗別レポート(月次)(YD6001)", strLines(0))
        Assert.Equal("店舗,店舗名称,売上高,初在庫,仕入高,振替,末在庫,売上原価,原価率,粗利益高,粗利率,販売費,一般管理費,営業利益,", strLines(2))
        ' The rates follow from the amounts: 12200 / 19200 is 63.54%, shown as 63.5; 7000 = 19200
        ' − 12200 is 36.46%, shown as 36.5; and 7000 − 500 − 1000 = 5500.
        Assert.Equal("1,本店,19200,50000,13000,-1000,49600,12200,63.5,7000,36.5,500,1000,5500,", strLines(3))
        Assert.Equal(5, strLines.Length)
    End Sub

    <Fact>
    Public Sub Type6_ProductNamesAndPrices_MissingProductEmpty()
        Dim strLines = FncCsv(Sub() SubChoose(6, 3, "2026/11/25"))
        Assert.Contains("1,本店,11,本店食品,5001,東京食品,4900000000011,チョコ,150,100,60,100,40,-10,68,70,-2,", strLines)
        ' The row whose JAN has no product keeps its columns: the name is empty and both prices
        ' are 0.
        Assert.Contains(strLines, Function(s) s.StartsWith("2,駅前店,21,駅前食品,5001,東京食品,4900000000042,,0,0,2,"))
    End Sub

    <Fact>
    Public Sub Type6_StockInTheThousands_StaysInItsColumns()
        Dim strLines = FncCsv(Sub() SubChoose(6, 3, "2030/01/25"))
        ' 1071 must arrive as one field; a thousands separator (1,071) would split it across two
        ' columns and shift every value after it.
        Assert.Contains("1,本店,11,本店食品,5001,東京食品,4900000000011,チョコ,150,100,0,71,1000,0,1071,1071,0,", strLines)
    End Sub

    <Fact>
    Public Sub Type3_AllBoxes_WriteStoreAndAllStoreTotals()
        Dim strLines = FncCsv(Sub()
                                  SubChoose(3, 3, "2026/11/25")
                                  gFrmプリント範囲.chk1_2.Checked = True
                                  gFrmプリント範囲.chk1_3.Checked = True
                              End Sub)
        ' Compares only the first 27 characters, the leading columns; Math.Min keeps Substring
        ' from throwing on a shorter line.
        Assert.Contains("1,本店,99999,店舗合計,1,食品,10200,", strLines.Select(Function(s) s.Substring(0, Math.Min(s.Length, 27))))
        ' Code 99999 marks a total: store 99999 is the all-store total, and 99999 in the third
        ' column is the store total.
        Assert.Contains(strLines, Function(s) s.StartsWith("99999,全店合計,99999,店舗合計,2,衣料,9000,"))
    End Sub

    <Fact>
    Public Sub CancelledSaveDialog_WritesNothingAndShowsMessage21()
        File.Delete(mstrFile)
        Dim strMsg As String = ""
        RunProgram(Sub()
                       SubChoose(1, 3, "2026/11/25")
                       ' No SubSaveAs here, so the save dialog is not answered with a file; the
                       ' test expects no file and MSG21 on the key panel's message line.
                       SubKey(8)
                       strMsg = gFrmプリント範囲.CntFP.mcntFPstrMsg
                   End Sub)
        Assert.False(File.Exists(mstrFile))
        Assert.Equal("MSG21", strMsg)
    End Sub
End Class
