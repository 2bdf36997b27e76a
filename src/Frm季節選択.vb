Option Strict Off
Option Explicit On

''' <summary>
''' 季節の自由選択一覧。Frmプリント範囲.Sub季節自由選択 が一覧を詰め、ＯＫで blnSEL に選択を残す。
''' </summary>
Public Class Frm季節選択
    Inherits Frm自由選択

    Public Structure KISETU_SET
        Public blnSEL As Boolean
        Public intCd As Integer
        Public strNM As String
    End Structure

    ''' <summary>
    ''' Count of valid entries in mudtKISETU_SET. The array may be longer and fnc件数 uses the smaller
    ''' value, so leaving this at 0 shows nothing.
    ''' </summary>
    Public mintKisetu_Max As Integer = 0
    Public mudtKISETU_SET() As KISETU_SET = New KISETU_SET() {}

    Public Sub New()
        MyBase.New()
        Me.Text = "季節選択"
    End Sub

    Protected Overrides Function fnc件数() As Integer
        Return Math.Min(mintKisetu_Max, mudtKISETU_SET.Length)
    End Function

    Protected Overrides Sub sub明細_Get(ByVal intI As Integer, ByRef intCd As Integer, ByRef strNm As String, ByRef blnSel As Boolean)
        ' The base form's Load handler reads this once per row and prints intCd as five digits
        ' before strNM.
        intCd = mudtKISETU_SET(intI).intCd
        strNm = mudtKISETU_SET(intI).strNM
        blnSel = mudtKISETU_SET(intI).blnSEL
    End Sub

    Protected Overrides Sub sub選択_Set(ByVal intI As Integer, ByVal blnSel As Boolean)
        ' Writes into the array element in place, so the choice can be read after OK.
        mudtKISETU_SET(intI).blnSEL = blnSel
    End Sub

End Class
