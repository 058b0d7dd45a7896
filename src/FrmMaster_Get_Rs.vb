Imports Oracle.DataAccess.Client

Namespace Global.FrmMaster_Get_Rs

    ''' <summary>マスター検索ウインドウ。起動時にデータベースの接続を受け取る。</summary>
    Public Class FrmMaster_Get
        Inherits Form
        ''' <summary>
        ''' A plain public field, so callers assign the connection directly with no check on
        ''' assignment.
        ''' </summary>
        Public mcnnMate As OracleConnection
    End Class

End Namespace
