Option Strict Off
Option Explicit On

Imports System.IO

Namespace clsTANAKAN_SUB

    ''' <summary>
    ''' 棚管データの受け渡し：集計表を WORK\SK5998_会社_店舗_端末.csv（Shift_JIS）に書き出す。
    ''' </summary>
    Public Class mclsTANAKAN_SUB

        ''' <summary>
        ''' These three values form the file name. Company 1, store 5 and terminal 3 give
        ''' WORK\SK5998_1_5_3.csv, and writing again with the same values overwrites that file.
        ''' </summary>
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintTNMTNO As Integer

        ''' <summary>
        ''' 表を見出し行＋１行１レコードの CSV で書き出す。書けたら True。
        ''' </summary>
        Public Function fncTANAKAN_SK5998_SET(ByVal dt As DataTable) As Boolean
            ' Falls back to the startup folder when gstrAPL_PATH is Nothing or "".
            Dim strDir As String = If(String.IsNullOrEmpty(gstrAPL_PATH), Application.StartupPath, gstrAPL_PATH)
            Dim strFile As String
            Dim strItem As New List(Of String)

            Try
                strDir = Path.Combine(strDir, "WORK")
                Directory.CreateDirectory(strDir)
                strFile = Path.Combine(strDir, "SK5998_" & mintKAISYA & "_" & mintTENPO & "_" & mintTNMTNO & ".csv")
                Using sw As New StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
                    sw.NewLine = vbCrLf
                    ' The header follows column order, and each row's ItemArray follows the same
                    ' order, so the fields stay aligned with their headings.
                    For Each col As DataColumn In dt.Columns
                        strItem.Add(fncCSV_Item(col.ColumnName))
                    Next
                    sw.WriteLine(String.Join(",", strItem))
                    For Each dr As DataRow In dt.Rows
                        strItem.Clear()
                        For Each obj As Object In dr.ItemArray
                            ' DBNull becomes an empty field. Other values go through CStr, which
                            ' formats numbers and dates with the current culture.
                            strItem.Add(fncCSV_Item(If(IsDBNull(obj), "", CStr(obj))))
                        Next
                        sw.WriteLine(String.Join(",", strItem))
                    Next
                End Using
                Return True
            Catch ex As Exception
                ' Any failure, including one partway through writing, returns False. A partly
                ' written file may then remain.
                Return False
            End Try
        End Function

        ' カンマ・引用符・改行を含む項目は引用符で囲む
        Private Function fncCSV_Item(ByVal str As String) As String
            ' Quotes inside a value are doubled before the value is wrapped. a"b,c becomes
            ' "a""b,c".
            If str.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
                Return """" & str.Replace("""", """""") & """"
            End If
            Return str
        End Function

    End Class

End Namespace
