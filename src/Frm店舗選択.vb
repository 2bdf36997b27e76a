Option Strict Off
Option Explicit On

''' <summary>
''' 店舗の自由選択一覧。Frmプリント範囲.Sub店舗自由選択 が一覧を詰め、ＯＫで blnTSEL に選択を残す。
''' </summary>
Public Class Frm店舗選択
    Inherits Frm自由選択

    Public Structure TENPO_SET
        Public blnTSEL As Boolean
        Public intCd As Integer
        Public strTNM As String
    End Structure

    ''' <summary>
    ''' Only the first min(mintTenpo_Max, array length) elements are listed, so both must be filled
    ''' before the dialog loads.
    ''' </summary>
    Public mintTenpo_Max As Integer = 0
    Public mudtTENPO_SET() As TENPO_SET = New TENPO_SET() {}

    Public Sub New()
        MyBase.New()
        Me.Text = "店舗選択"
    End Sub

    Protected Overrides Function fnc件数() As Integer
        Return Math.Min(mintTenpo_Max, mudtTENPO_SET.Length)
    End Function

    Protected Overrides Sub sub明細_Get(ByVal intI As Integer, ByRef intCd As Integer, ByRef strNm As String, ByRef blnSel As Boolean)
        intCd = mudtTENPO_SET(intI).intCd
        ' Maps this structure's strTNM and blnTSEL to the base form's generic name and check
        ' state.
        strNm = mudtTENPO_SET(intI).strTNM
        blnSel = mudtTENPO_SET(intI).blnTSEL
    End Sub

    Protected Overrides Sub sub選択_Set(ByVal intI As Integer, ByVal blnSel As Boolean)
        ' The row index equals the array index, so the check of list row intI lands in element
        ' intI.
        mudtTENPO_SET(intI).blnTSEL = blnSel
    End Sub

End Class
