Option Strict Off
Option Explicit On

''' <summary>
''' 部門の自由選択一覧。Frmプリント範囲.Sub部門自由選択 が一覧を詰め、ＯＫで blnBSEL に選択を残す。
''' </summary>
Public Class Frm部門選択
    Inherits Frm自由選択

    Public Structure BUMON_SET
        Public blnBSEL As Boolean
        Public intCd As Integer
        Public strNM As String
    End Structure

    ''' <summary>
    ''' Rows beyond this count, or beyond the array's length, are neither listed nor written back.
    ''' </summary>
    Public mintBumon_Max As Integer = 0
    Public mudtBUMON_SET() As BUMON_SET = New BUMON_SET() {}

    Public Sub New()
        MyBase.New()
        Me.Text = "部門選択"
    End Sub

    Protected Overrides Function fnc件数() As Integer
        Return Math.Min(mintBumon_Max, mudtBUMON_SET.Length)
    End Function

    Protected Overrides Sub sub明細_Get(ByVal intI As Integer, ByRef intCd As Integer, ByRef strNm As String, ByRef blnSel As Boolean)
        ' Supplies the code, name and check for row intI. The base form shows a code of 12 as
        ' "00012" followed by the name.
        intCd = mudtBUMON_SET(intI).intCd
        strNm = mudtBUMON_SET(intI).strNM
        blnSel = mudtBUMON_SET(intI).blnBSEL
    End Sub

    Protected Overrides Sub sub選択_Set(ByVal intI As Integer, ByVal blnSel As Boolean)
        ' Only rows that were listed are written, so array elements past the shown count keep
        ' their blnBSEL.
        mudtBUMON_SET(intI).blnBSEL = blnSel
    End Sub

End Class
