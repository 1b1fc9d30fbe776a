' Stand-ins for the company's master classes (outside code that can't be had): each holds the
' connection and the common object the program hands it; SYSTM, SNAME and SYOHN read the
' stand-in database. Only the members YD6001 calls.
Imports System.Data.OracleClient

Namespace clsTENPO
    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsBUNRI
    Public Class mclsBUNRI
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSIIRE
    Public Class mclsSIIRE
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSYOHN_H
    Public Class mclsSYOHN_H
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSYSTM
    Public Structure システム項目
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer    '期首月
        Public mintSIME As Integer      '締日
    End Structure

    Public Class mclsSYSTM
        Public mcnnMate As OracleConnection
        Public mudtSYSTM(0) As システム項目

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>Reads the company's fiscal start month and closing day.</summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb = mcnnMate.Table("SELECT hajime, sime FROM systm WHERE kaisya = @p0", mudtSYSTM(0).mintKAISYA)
            If dtb.Rows.Count = 0 Then Return False
            mudtSYSTM(0).mintHAJIME = dtb.Rows(0)("hajime")
            mudtSYSTM(0).mintSIME = dtb.Rows(0)("sime")
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Structure その他名項目
        Public mintKAISYA As Integer
        Public mintMAIN As Integer
        Public mlngSUB As Long
        Public mdecVALUE1 As Decimal
    End Structure

    Public Class mclsSNAME
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSNAME(0) As その他名項目

        Public Sub subその他名_Clear_All()
            ReDim mudtSNAME(0)
        End Sub

        ''' <summary>Reads the entry KAISYA/MAIN/SUB of mudtSNAME(0); False when there is none.</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim dtb = mcnnMate.Table("SELECT value1 FROM sname WHERE kaisya = @p0 AND main = @p1 AND sub = @p2",
                                         .mintKAISYA, .mintMAIN, .mlngSUB)
                If dtb.Rows.Count = 0 Then Return False
                .mdecVALUE1 = dtb.Rows(0)("value1")
            End With
            Return True
        End Function

        ''' <summary>The query for every entry of KAISYA and MAIN in mudtSNAME(0); FncSQL_DataTable_Get binds them.</summary>
        Public Function fncSNAME_Select() As String
            Return "SELECT sub AS ""SUB"", nm AS ""NM"", nm2 AS ""NM2"", value1::bigint AS ""VALUE1"", value2::bigint AS ""VALUE2""" &
                   " FROM sname WHERE kaisya = @p0 AND main = @p1 ORDER BY sub"
        End Function

        ''' <summary>Fills dtbTable anew with the rows of strSQL.</summary>
        Public Sub FncSQL_DataTable_Get(ByVal dtbTable As DataTable, ByVal strSQL As String)
            dtbTable.Clear()
            dtbTable.Merge(mcnnMate.Table(strSQL, mudtSNAME(0).mintKAISYA, mudtSNAME(0).mintMAIN), False, MissingSchemaAction.Ignore)
        End Sub
    End Class
End Namespace

Namespace clsSYOHN
    Public Structure 商品項目
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mlngCD As Long       'JAN
        Public mstrNM As String
        Public mdecUKIN As Decimal  '売価
        Public mdecDKIN As Decimal  '原価
    End Structure

    Public Class mclsSYOHN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        ''' <summary>1: products are held per 部署 (TENPO); otherwise once for the company (TENPO 0).</summary>
        Public mintSyohnTenpoLock As Integer
        Public mudtSYOHN(0) As 商品項目

        Public Sub sub商品_Clear_All()
            ReDim mudtSYOHN(0)
        End Sub

        ''' <summary>Reads the product KAISYA/TENPO/JAN of mudtSYOHN(0); False when there is none.</summary>
        Public Function fnc商品_get() As Boolean
            With mudtSYOHN(0)
                Dim dtb = mcnnMate.Table("SELECT nm, ukin, dkin FROM syohn WHERE kaisya = @p0 AND tenpo = @p1 AND jan = @p2",
                                         .mintKAISYA, If(mintSyohnTenpoLock = 1, .mintTENPO, 0), .mlngCD)
                If dtb.Rows.Count = 0 Then Return False
                .mstrNM = dtb.Rows(0)("nm")
                .mdecUKIN = dtb.Rows(0)("ukin")
                .mdecDKIN = dtb.Rows(0)("dkin")
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace frmMASTER_GET
    ''' <summary>The common master lookup screen; YD6001 only hands it the connection.</summary>
    Public Class mfrmMASTER_GET
        Public mcnnMate As OracleConnection
    End Class
End Namespace
