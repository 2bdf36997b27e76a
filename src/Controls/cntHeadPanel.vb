Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Namespace cntHaedPanel

    ''' <summary>
    ''' ヘッダーパネル
    ''' mcntHP_NAME 0:タイトル 1:プログラム名 2:バージョン 3/4:店舗 5/6:端末 7/8:担当者 9/10:予備 11:プリンター
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' Label texts change on screen only when mcntHP_Disp is called. In the code shown, the
        ''' range form writes index 8 and the printer dialog writes index 11.
        ''' </summary>
        Public mcntHP_NAME(11) As String

        Private mlblName(11) As Label

        Public Sub New()
            MyBase.New()
            Me.SetStyle(ControlStyles.Selectable, False)
            Me.TabStop = False
            Me.Size = New Size(1014, 101)
            Me.BackColor = Color.LightSteelBlue

            ' Labels 1 to 11 share these two fonts, while label 0 gets its own larger bold font.
            Dim fntS As New Font("MS UI Gothic", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            Dim fntM As New Font("MS UI Gothic", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            '                 番号 X    Y   幅   高  文字
            subLbl_Add(0, 10, 30, 590, 44, New Font("MS UI Gothic", 22.0!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte)), ContentAlignment.MiddleCenter)
            ' Labels 1 and 2 sit in small type at the upper and lower left, above and below the
            ' title.
            subLbl_Add(1, 6, 4, 300, 16, fntS, ContentAlignment.MiddleLeft)
            subLbl_Add(2, 6, 80, 300, 16, fntS, ContentAlignment.MiddleLeft)
            ' Each pair (3/4, 5/6, 7/8 and 9/10) puts a right-aligned caption next to a
            ' left-aligned value. The pairs sit at x 620/712 on rows 8, 38 and 68, with 9/10 at x
            ' 810/902.
            subLbl_Add(3, 620, 8, 90, 22, fntM, ContentAlignment.MiddleRight)
            subLbl_Add(4, 712, 8, 90, 22, fntM, ContentAlignment.MiddleLeft)
            subLbl_Add(5, 620, 38, 90, 22, fntM, ContentAlignment.MiddleRight)
            subLbl_Add(6, 712, 38, 90, 22, fntM, ContentAlignment.MiddleLeft)
            subLbl_Add(7, 620, 68, 90, 22, fntM, ContentAlignment.MiddleRight)
            subLbl_Add(8, 712, 68, 90, 22, fntM, ContentAlignment.MiddleLeft)
            subLbl_Add(9, 810, 8, 90, 22, fntM, ContentAlignment.MiddleRight)
            subLbl_Add(10, 902, 8, 106, 22, fntM, ContentAlignment.MiddleLeft)
            ' Label 11 spans both columns of the right-hand group on the bottom row.
            subLbl_Add(11, 810, 68, 198, 22, fntM, ContentAlignment.MiddleLeft)
            mcntHP_Init()
        End Sub

        Private Sub subLbl_Add(ByVal intNo As Integer, ByVal intX As Integer, ByVal intY As Integer,
                               ByVal intW As Integer, ByVal intH As Integer, ByVal fnt As Font, ByVal align As ContentAlignment)
            mlblName(intNo) = New Label
            With mlblName(intNo)
                .Location = New Point(intX, intY)
                .Size = New Size(intW, intH)
                .Font = fnt
                .TextAlign = align
                .BackColor = Color.Transparent
                ' Only the title is navy. The transparent back colour lets the panel's colour show
                ' through every label.
                .ForeColor = If(intNo = 0, Color.Navy, Color.Black)
            End With
            Me.Controls.Add(mlblName(intNo))
        End Sub

        '=== 初期化 ===
        Public Sub mcntHP_Init()
            ' All texts are cleared and shown at once, so the header starts blank.
            For intI As Integer = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
            mcntHP_Disp()
        End Sub

        '=== 表示 ===
        Public Sub mcntHP_Disp()
            For intI As Integer = 0 To 11
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next
            Me.Update()
        End Sub

    End Class

End Namespace
