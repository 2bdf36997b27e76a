Option Strict Off
Option Explicit On

''' <summary>
''' マスター検索画面の共通部分（gFrmMs_Get）：接続だけを持つ。
''' </summary>
Public Class clsMs_Get

    ''' <summary>
    ''' Not created here. The caller assigns the connection to use.
    ''' </summary>
    Public mcnnMate As OracleClient.OracleConnection

End Class
