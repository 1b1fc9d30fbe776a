''' <summary>
''' Starts the program with a fresh screen definition and reads the dialog title, gint期首, gint締日 and
''' the connection state while the dialog is shown. These are checked after F1 ends the run, and so
''' is the default definition written under INI.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Start_ReadsSettingsConnectsAndWritesDefaultScreenDefinition()
        Dim strTitle As String = "", intHajime, intSime As Integer, blnOpen As Boolean
        RunProgram(Sub()
                       strTitle = gFrmプリント範囲.Text
                       intHajime = gint期首
                       intSime = gint締日
                       blnOpen = mcnnMate.State = ConnectionState.Open
                   End Sub)
        Assert.Equal("YD6001データ報告書", strTitle)
        Assert.True(blnOpen)
        Assert.Equal(4, intHajime)
        Assert.Equal(20, intSime)
        ' Read as Shift_JIS, the encoding SubDefinition also uses.
        Dim strDef = File.ReadAllText(gstrAppPath & "/INI/YD6001_データ報告書.xml", Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Contains("部署を設定してください", strDef)
    End Sub
End Class
