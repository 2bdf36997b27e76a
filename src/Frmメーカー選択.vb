Option Strict Off
Option Explicit On

''' <summary>
''' メーカーの自由選択一覧。Frmプリント範囲.Subメーカー自由選択 が一覧を詰め、ＯＫで blnSEL に選択を残す。
''' </summary>
Public Class Frmメーカー選択
    Inherits Frm自由選択

    Public Structure MAKER_SET
        Public blnSEL As Boolean
        Public intCd As Integer
        Public strNM As String
    End Structure

    ''' <summary>
    ''' Row count to list. fnc件数 uses the smaller of this and the array length, so a count above the
    ''' array cannot index past it, and 0 gives an empty list.
    ''' </summary>
    Public mintmaker_Max As Integer = 0
    Public mudtmaker_SET() As MAKER_SET = New MAKER_SET() {}

    Public Sub New()
        MyBase.New()
        Me.Text = "メーカー選択"
    End Sub

    Protected Overrides Function fnc件数() As Integer
        Return Math.Min(mintmaker_Max, mudtmaker_SET.Length)
    End Function

    Protected Overrides Sub sub明細_Get(ByVal intI As Integer, ByRef intCd As Integer, ByRef strNm As String, ByRef blnSel As Boolean)
        intCd = mudtmaker_SET(intI).intCd
        strNm = mudtmaker_SET(intI).strNM
        blnSel = mudtmaker_SET(intI).blnSEL
    End Sub

    Protected Overrides Sub sub選択_Set(ByVal intI As Integer, ByVal blnSel As Boolean)
        ' Indexing the structure array changes the element in place, so the checked state stays in
        ' mudtmaker_SET after the dialog closes.
        mudtmaker_SET(intI).blnSEL = blnSel
    End Sub

End Class
