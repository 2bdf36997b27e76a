Option Strict Off
Option Explicit On

''' <summary>
''' 自由選択の一覧（店舗・部門・仕入先・メーカー・季節 共通）。
''' チェックリストで選び、ＯＫで派生フォームの配列（…_SET）に選択を書き戻す。
''' </summary>
Public Class Frm自由選択
    Inherits System.Windows.Forms.Form

    Public clb一覧 As System.Windows.Forms.CheckedListBox
    Public btnOK As System.Windows.Forms.Button
    Public btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        clb一覧 = New System.Windows.Forms.CheckedListBox
        btnOK = New System.Windows.Forms.Button
        btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        clb一覧.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ' One click toggles the check, so the list's checked state alone is what OK writes back.
        clb一覧.CheckOnClick = True
        clb一覧.Location = New System.Drawing.Point(8, 8)
        clb一覧.Size = New System.Drawing.Size(384, 404)
        clb一覧.TabIndex = 0
        btnOK.Text = "ＯＫ"
        btnOK.Location = New System.Drawing.Point(212, 420)
        btnOK.Size = New System.Drawing.Size(88, 30)
        btnOK.TabIndex = 1
        btnCancel.Text = "取消"
        btnCancel.Location = New System.Drawing.Point(304, 420)
        btnCancel.Size = New System.Drawing.Size(88, 30)
        btnCancel.TabIndex = 2
        ' Cancel closes the modal dialog without running btnOK_Click, so the derived arrays keep
        ' their previous selections.
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ClientSize = New System.Drawing.Size(400, 458)
        Me.Controls.Add(clb一覧)
        Me.Controls.Add(btnOK)
        Me.Controls.Add(btnCancel)
        ' Enter triggers btnOK. Because btnOK has no DialogResult of its own, its handler sets OK
        ' before closing.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        ' Attached by hand because the button fields are not declared WithEvents.
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    ''' <summary>一覧の件数</summary>
    Protected Overridable Function fnc件数() As Integer
        ' The base count is 0, so a form without overrides shows an empty list and OK writes
        ' nothing.
        Return 0
    End Function

    ''' <summary>一覧の intI 番目の コード・名称・選択</summary>
    Protected Overridable Sub sub明細_Get(ByVal intI As Integer, ByRef intCd As Integer, ByRef strNm As String, ByRef blnSel As Boolean)
    End Sub

    ''' <summary>一覧の intI 番目の選択を書き戻す</summary>
    Protected Overridable Sub sub選択_Set(ByVal intI As Integer, ByVal blnSel As Boolean)
    End Sub

    Private Sub Frm自由選択_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim intI As Integer
        Dim intCd As Integer
        Dim strNm As String = ""
        Dim blnSel As Boolean
        ' Cleared first so the list mirrors the derived array rather than adding to earlier rows.
        clb一覧.Items.Clear()
        For intI = 0 To fnc件数() - 1
            Call sub明細_Get(intI, intCd, strNm, blnSel)
            ' The row index equals the array index. Code 42 with name A shows as "00042 A", and
            ' codes over five digits print in full.
            clb一覧.Items.Add(Format(intCd, "00000") & " " & strNm, blnSel)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intI As Integer
        ' Bounded by both counts, so if the derived count changed after loading (for example 10
        ' now versus 8 rows), only 8 are written.
        For intI = 0 To Math.Min(fnc件数(), clb一覧.Items.Count) - 1
            Call sub選択_Set(intI, clb一覧.GetItemChecked(intI))
        Next
        ' Setting DialogResult to OK lets the caller tell OK from Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
