Option Strict Off
Option Explicit On

''' <summary>
''' 仕入先の自由選択一覧（仕入先マスターは無いので一覧は詰められた分だけ）。ＯＫで blnSEL に選択を残す。
''' </summary>
Public Class Frm仕入選択
    Inherits Frm自由選択

    Public Structure SIIRE_SET
        Public blnSEL As Boolean
        Public intCd As Integer
        Public strNM As String
    End Structure

    ''' <summary>
    ''' Number of rows to list. fnc件数 uses the lesser of this and mudtSiire_SET.Length, so 10 with a
    ''' 7-element array lists 7 rows.
    ''' </summary>
    Public mintSiire_Max As Integer = 0
    Public mudtSiire_SET() As SIIRE_SET = New SIIRE_SET() {}

    Public Sub New()
        MyBase.New()
        Me.Text = "仕入先選択"
    End Sub

    Protected Overrides Function fnc件数() As Integer
        Return Math.Min(mintSiire_Max, mudtSiire_SET.Length)
    End Function

    Protected Overrides Sub sub明細_Get(ByVal intI As Integer, ByRef intCd As Integer, ByRef strNm As String, ByRef blnSel As Boolean)
        intCd = mudtSiire_SET(intI).intCd
        strNm = mudtSiire_SET(intI).strNM
        blnSel = mudtSiire_SET(intI).blnSEL
    End Sub

    Protected Overrides Sub sub選択_Set(ByVal intI As Integer, ByVal blnSel As Boolean)
        ' Index intI is the list row number. It equals the array index because the base form adds
        ' rows in array order, and the write goes straight into the array element.
        mudtSiire_SET(intI).blnSEL = blnSel
    End Sub

End Class
