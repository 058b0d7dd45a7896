Imports Oracle.DataAccess.Client

Namespace Global.clsSNAME

    ''' <summary>名称マスター SNAME（大分類 MAIN・小分類 SUB・名称 NM）を読む。</summary>
    Public Class clsSNAME
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.clsCommDB

        ''' <summary>分類の名称。無ければ空。</summary>
        Public Function pfcSNAME_NM_Get(ByVal intMain As Integer, ByVal lngSub As Long) As String
            ' The query goes through mobjcommDB's connection, so mobjcommDB must be set and opened
            ' by pfcDBOpen first. Only the NM of the first matching row is returned.
            Dim dtbName As DataTable = mobjcommDB.pfcSQL_Read("SELECT NM FROM SNAME WHERE MAIN = :MAIN AND SUB = :SUB",
                                                              New OracleParameter("MAIN", intMain), New OracleParameter("SUB", lngSub))
            If dtbName.Rows.Count = 0 Then Return ""
            Return CStr(dtbName.Rows(0)("NM"))
        End Function
    End Class

End Namespace
