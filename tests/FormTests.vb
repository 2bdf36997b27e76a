Option Strict Off
Option Explicit On

Imports System.Reflection

' The criteria form: store range / lock rules, the error flag, and the store free selection
' (master → list → ticks → the query engine's store list through mFrmSK2415's own code).
Public Class FormTests

    ' Store From–To, date, brand, item number switched on, as the default definition does.
    Private Shared Sub sub定義()
        ' Resets every entry of the definition array and then switches on only the four entries
        ' below, so all other fields start switched off.
        Dim intI As Integer
        For intI = 0 To UBound(gudt項目Data)
            gudt項目Data(intI) = New 項目Data
        Next
        ' Arguments: entry number, label, X, Y, index, To-box flag, initial From, initial To,
        ' maximum bytes. Only the store has the To flag at 1.
        subEntry(1, "店舗コード*:", 220, 100, 1, 1, 0, 99999, 5)
        subEntry(3, "基準年月日*:", 220, 175, 2, 0, 0, 99999999, 7)
        subEntry(8, "ブランド*:", 220, 225, 3, 0, 0, 999999999, 9)
        subEntry(16, "品番*:", 220, 275, 4, 0, 0, 0, 15)
        ' The item number takes string initial values. The From value of " " shows as an empty
        ' box.
        gudt項目Data(16).mstrInitFrom = " "
        gudt項目Data(16).mstrInitTo = "zzzzzzzzzzzzzzz"
        gintSTART_Date = 20261215
    End Sub

    ''' <summary>
    ''' Sets one definition entry and always switches it on with mintFlag 1.
    ''' </summary>
    Private Shared Sub subEntry(ByVal intI As Integer, ByVal strNm As String, ByVal intX As Integer, ByVal intY As Integer,
                                ByVal intIdx As Integer, ByVal intTo As Integer, ByVal lngF As Long, ByVal lngT As Long, ByVal intByte As Integer)
        With gudt項目Data(intI)
            .mstrName = strNm : .mintFlag = 1 : .mintPosX = intX : .mintPosY = intY : .mintIndex = intIdx
            .mintToTxtFlag = intTo : .mlngInitFrom = lngF : .mlngInitTo = lngT : .mintNnsMaxByte = intByte
        End With
    End Sub

    Private Shared Sub subLeave(ByVal ctl As Control)
        ' Calls the protected Control.OnLeave through reflection, so the box's leave check runs as
        ' though focus had moved.
        GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub FixedStoreIsShownAndLocked()
        sub定義()
        gintIni店舗 = 3
        ' The processing store 7, not the store 3, is the value the locked box shows.
        gintIni処理店舗 = 7
        Using frm As New Frmプリント範囲
            frm.Show()
            frm.CntFP.mcntFPintF_FUNC(0) = True
            frm.Fkey(3) = True
            frm.subFkey_Function()
            Assert.Equal("7", frm.txt店舗From.Text)
            Assert.False(frm.txt店舗From.Enabled)
            Assert.False(frm.txt店舗To.Enabled)
            ' F3 中止 puts the boxes back, the store stays fixed.
            frm.txtメーカーFrom.Text = "12"
            ' F3 goes through the panel's own key check: brand From returns to its initial 0,
            ' while the store stays at 7 and locked.
            frm.CntFP.cntFkey_Down_Chk(3)
            Assert.Equal("0", frm.txtメーカーFrom.Text)
            Assert.Equal("7", frm.txt店舗From.Text)
            Assert.False(frm.txt店舗From.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AnyStoreIsFreeAndFieldsFollowTheDefinition()
        sub定義()
        Using frm As New Frmプリント範囲
            ' A processing store of 99999 leaves the store range free, from 0 to 99999.
            frm.intIn処理店舗 = 99999
            frm.Show()
            Assert.True(frm.txt店舗From.Enabled)
            Assert.Equal("0", frm.txt店舗From.Text)
            Assert.Equal("99999", frm.txt店舗To.Text)
            Assert.True(frm.txt店舗To.Visible)
            ' The start date 20261215 is shown formatted. The date To box is hidden because its To
            ' flag is 0.
            Assert.Equal("2026/12/15", frm.txt日付From.Text)
            Assert.False(frm.txt日付To.Visible)
            Assert.Equal("", frm.txt品番From.Text)
            Assert.Equal("zzzzzzzzzzzzzzz", frm.txt品番to.Text)
            ' Fields with no definition entry, such as 部門, stay hidden.
            Assert.False(frm.txt部門From.Visible)
            Assert.False(frm.lbl年月.Visible)
            ' The label is the defined name without its trailing ":".
            Assert.Equal("ブランド*", frm.lblメーカー.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OutOfRangeValueSetsTheErrorFlagUntilCorrected()
        sub定義()
        Using frm As New Frmプリント範囲
            Dim lstLost As New List(Of Integer)
            AddHandler frm.Frmプリント範囲_Lost, Sub(e) lstLost.Add(e)
            frm.intIn処理店舗 = 99999
            frm.Show()
            ' 123456 is above the store maximum of 99999, so the leave check sets the error flag;
            ' 99999 then clears it.
            frm.txt店舗To.Text = "123456"
            subLeave(frm.txt店舗To)
            Assert.True(frm.mblnERR_On)
            frm.txt店舗To.Text = "99999"
            subLeave(frm.txt店舗To)
            Assert.False(frm.mblnERR_On)
            Assert.Contains(1, lstLost)
        End Using
    End Sub

    <Fact>
    Public Sub TickedStoresAloneGoToTheQuery()
        ' Company 97 keeps the inserted stores apart from other companies' rows. The current
        ' company is saved here and restored in Finally.
        Const intKaisya As Integer = 97
        Dim intBak As Integer = gintIni会社
        Assert.True(gobjCommDB.pfc共通開始(Nothing))
        ' A separate connection built from the Oracle string of the INI read by the common start.
        Using cnn As New OracleClient.OracleConnection(gobjCommDB.Xml初期設定.Xmlオラクル)
            cnn.Open()
            Dim subExec = Sub(strSQL As String)
                              Using cmd As New OracleClient.OracleCommand(strSQL, cnn)
                                  cmd.Parameters.AddWithValue(":kaisya", intKaisya)
                                  cmd.ExecuteNonQuery()
                              End Using
                          End Sub
            subExec("DELETE FROM tenpo WHERE kaisya = :kaisya")
            ' Three stores are inserted; code 2 becomes list index 1.
            subExec("INSERT INTO tenpo (kaisya, cd, nm) VALUES (:kaisya, 1, '本店'), (:kaisya, 2, '駅前店'), (:kaisya, 3, '郊外店')")
            Try
                sub定義()
                ' Flag 10 on the store entry selects the free store selection. Brand and item
                ' number are switched off.
                gudt項目Data(1).mintFlag = 10
                gudt項目Data(8).mintFlag = 0
                gudt項目Data(16).mintFlag = 0
                gintIni会社 = intKaisya
                gintIni処理店舗 = 99999
                gFrmプリント範囲 = New Frmプリント範囲
                gFrmプリント範囲.mcnnMate = cnn
                ' Fills gFrm店舗選択 from the store master through the connection set above.
                gFrmプリント範囲.Sub店舗自由選択()

                With gFrmプリント範囲.gFrm店舗選択
                    ' All three stores are read in code order and none starts ticked.
                    Assert.Equal(3, .mintTenpo_Max)
                    Assert.Equal("駅前店", .mudtTENPO_SET(1).strTNM)
                    Assert.False(.mudtTENPO_SET(0).blnTSEL)
                    .Show()
                    .clb一覧.SetItemChecked(0, True)
                    .clb一覧.SetItemChecked(2, True)
                    ' OK copies the list ticks into blnTSEL: indexes 0 and 2 are ticked, index 1
                    ' is not.
                    .btnOK.PerformClick()
                    Assert.True(.mudtTENPO_SET(0).blnTSEL)
                    Assert.False(.mudtTENPO_SET(1).blnTSEL)
                    Assert.True(.mudtTENPO_SET(2).blnTSEL)
                End With

                ' The first commit's own step hands the ticks to the query engine.
                gFrm集計明細 = New Frm集計明細
                Using host As New mFrmSK2415
                    ' The private step runs on a throwaway host form and reads the global criteria
                    ' form's ticks into gFrm集計明細.
                    GetType(mFrmSK2415).GetMethod("sub集計明細_共通項目作成_1", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(host, Nothing)
                End Using
                Assert.Equal(2, gFrm集計明細.mintTENPO_Free_MAX)
                ' Only the ticked codes 1 and 3 reach the query, giving a count of 2.
                Assert.Equal(New Integer() {1, 3}, gFrm集計明細.mudtTENPO_SET)
            Finally
                ' Runs even after a failure, so company 97's stores are removed and the company is
                ' restored.
                subExec("DELETE FROM tenpo WHERE kaisya = :kaisya")
                gintIni会社 = intBak
            End Try
        End Using
    End Sub

End Class
