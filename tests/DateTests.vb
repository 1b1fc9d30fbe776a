''' <summary>
''' Checks the period each of the six period options gives for one From day, read from glngDate_S
''' and glngDate_E after the program's fetch.
''' </summary>
Public Class DateTests
    ''' <summary>The period each option of the dialog gives for the From day, through the program's fetch.</summary>
    Private Function FncPeriods(ByVal strFrom As String) As List(Of String)
        Dim lst As New List(Of String)
        RunProgram(Sub()
                       For intP As Integer = 1 To 6
                           SubChoose(1, intP, strFrom)
                           gFrmプリント範囲.txt日付To.Text = "2026/12/31"
                           FncFetch()
                           lst.Add(glngDate_S & "-" & glngDate_E)
                       Next
                   End Sub)
        Return lst
    End Function

    <Fact>
    Public Sub Periods_ClosingDay20_FiscalStartApril()
        ' 2026/12/15 is a Tuesday, so the week runs from Sunday the 13th. With closing day 20, its
        ' month runs from 11/21 to 12/20, and the quarter starts 9/21. With an April fiscal start,
        ' the year runs from 3/21; option 6 takes the To day.
        Assert.Equal({"20261215-20261215", "20261213-20261219", "20261121-20261220", "20260921-20261220",
                      "20260321-20270320", "20261215-20261231"}, FncPeriods("2026/12/15"))
    End Sub
End Class
