' Stand-in for the company's common library clsCommDB (outside code that can't be had): the
' common settings file, the database connection, the server date, the message table, the
' CSV/PDF save dialog and CSV writing. Only the members YD6001 calls.
Imports System.Data.OracleClient
Imports System.IO
Imports System.Xml.Serialization

Namespace clsCommDB
    ''' <summary>The common settings; every member is kept as text and read by implicit conversion.</summary>
    Public Structure Xml初期設定Data
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
        Public Xml下代表示 As String
        Public XmlTotalPage As String
    End Structure

    Public Class mclsCommDB
        ''' <summary>The common settings file, under mstrPATH.</summary>
        Public Const C_設定File As String = "\INI\共通初期設定.xml"
        ''' <summary>How the save dialog is shown; a test may answer it in place of a person.</summary>
        Public Shared gfncSaveDialog As Func(Of SaveFileDialog, DialogResult) = Function(dlg) dlg.ShowDialog()

        Public mstrPATH As String = ""
        Public mcnnMate As New OracleConnection
        Public Xml初期設定 As Xml初期設定Data
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private ReadOnly mobjSerializer As New XmlSerializer(GetType(Xml初期設定Data))
        Private ReadOnly mobjShift_JIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

        Private ReadOnly Property 設定File As String
            Get
                Return mstrPATH & C_設定File
            End Get
        End Property

        ''' <summary>Reads the common settings, writing the defaults (the local stand-in database) when there are none.</summary>
        Public Function pfc共通開始() As Boolean
            Try
                If Not File.Exists(設定File) Then
                    Xml初期設定 = New Xml初期設定Data With {
                        .Xml会社 = "1", .Xml店舗 = "1", .Xml名称 = "デモ商事", .Xml端末 = "1", .Xml端末名称 = "本部",
                        .Xml担当者 = "00001", .Xml複数起動 = "0",
                        .Xmlオラクル = "Host=127.0.0.1;Port=55432;Database=yd6001;Username=yd6001",
                        .XmlCSV_READ_PATH = mstrPATH & "\CSV", .XmlCSV_READ_PATHLast = mstrPATH & "\CSV", .XmlCSV_READ_Last = "0",
                        .XmlCSV_WRITE_PATH = mstrPATH & "\CSV", .XmlCSV_WRITE_PATHLast = mstrPATH & "\CSV", .XmlCSV_WRITE_Last = "1",
                        .XmlEXCEL_PATH = mstrPATH & "\EXCEL", .XmlPDF_PATH = mstrPATH & "\PDF", .XmlLOG_PATH = mstrPATH & "\LOG",
                        .XmlLOG = "0", .Xml端末Level = "9", .Xml担当Level = "0", .XmlメンテMode = "0", .Xml実行チェック = "False",
                        .XmlSuperPassWord = "0", .XmlPrintNo = "0", .Xml検索 = "0", .Xml処理店舗 = "99999", .Xmlプリンター = "",
                        .Xml週開始曜日 = "1", .Xml下代表示 = "0", .XmlTotalPage = "0"}
                    psb共通終了()
                End If
                Using objReader As New StreamReader(設定File, mobjShift_JIS)
                    Xml初期設定 = CType(mobjSerializer.Deserialize(objReader), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the common settings back.</summary>
        Public Sub psb共通終了()
            Directory.CreateDirectory(Path.GetDirectoryName(設定File))
            Using objWriter As New StreamWriter(設定File, False, mobjShift_JIS)
                mobjSerializer.Serialize(objWriter, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                If mcnnMate.State <> ConnectionState.Closed Then mcnnMate.Close()
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim dtb = mcnnMate.Table("SELECT to_char(now(), 'YYYYMMDD')::int AS d, to_char(now(), 'HH24MISS')::int AS t")
            mintSYSDATE = dtb.Rows(0)("d")
            mintSYSDATE_Time = dtb.Rows(0)("t")
        End Sub

        ''' <summary>Reads message (intMsg1, intMsg2) into mstrMsg_1; False when there is none.</summary>
        Public Function FncGET_MSG(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer) As Boolean
            Try
                Dim obj = mcnnMate.Scalar("SELECT msg FROM msg WHERE no1 = @p0 AND no2 = @p1", intMsg1, intMsg2)
                If obj Is Nothing Then Return False
                mstrMsg_1 = CStr(obj)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The save dialog: status 0 with the chosen file, 1 cancelled, 2 a name not ending in
        ''' mstrCSV_Write_Filter_Chk, 9 on error. The chosen folder becomes mstrCSV_Write_Path.
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            mstrCSV_Write_File_Name = ""
            Try
                If mstrCSV_Write_Path <> "" Then Directory.CreateDirectory(mstrCSV_Write_Path)
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If gfncSaveDialog(dlg) <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf Not dlg.FileName.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                        mintCSV_Write_Status = 2
                    Else
                        mstrCSV_Write_File_Name = dlg.FileName
                        mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>Writes strData as a line of the chosen file in Shift_JIS; blnAppend False starts it anew.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using objWriter As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mobjShift_JIS)
                    objWriter.WriteLine(strData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
