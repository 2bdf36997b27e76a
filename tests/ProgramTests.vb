Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports System.Text

' A whole session as a user runs it: mFrmSK2415.Main on company 98 with the keys pressed through
' the forms' own key handlers. Stores 1-3 (store 2 a branch), brand 10 item HQ-900 in colours
' 1/2 × sizes 1/2, movements up to 2026/12/15 and after it.
Public Class ProgramTests
    Implements IDisposable

    ''' <summary>
    ''' Every inserted row carries this company, and subDelete removes exactly those rows.
    ''' </summary>
    Private Const KAISYA As Integer = 98
    Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Private Shared ReadOnly mstrPATH As String = Path.GetDirectoryName(GetType(ProgramTests).Assembly.Location)
    Private ReadOnly mstrIni As String = Path.Combine(mstrPATH, "INI", "初期設定.xml")
    Private ReadOnly mstrDef As String = Path.Combine(mstrPATH, "INI", "SK2415_品番店舗別在庫.xml")
    ''' <summary>
    ''' The INI bytes are kept as they were, so Dispose can restore the file byte for byte.
    ''' </summary>
    Private ReadOnly mbytIni() As Byte = File.ReadAllBytes(mstrIni)
    Private ReadOnly mcnn As OracleClient.OracleConnection

    ' Each step: when its condition holds it is taken off the queue and its action is posted to
    ' the message loop. An action may block in a dialog; the timer keeps ticking inside it.
    Private ReadOnly mqueSteps As New Queue(Of Tuple(Of Func(Of Boolean), Action))
    ''' <summary>
    ''' Polls the head step every 100 ms. Per the comment above, it keeps ticking while a dialog is
    ''' open.
    ''' </summary>
    Private WithEvents mtmr As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Its handle is created in the constructor, so BeginInvoke can post actions to the message
    ''' loop.
    ''' </summary>
    Private ReadOnly mctlPost As New Control

    ''' <summary>
    ''' Gives the program fresh globals and rewrites the INI to company 98. It deletes the
    ''' definition file so the program makes it at start. It then connects with the INI's Oracle
    ''' string and loads the session's rows.
    ''' </summary>
    Public Sub New()
        subGlobals_New()
        mctlPost.CreateControl()
        Dim strIni As String = Shift_JIS.GetString(mbytIni)
        ' Only the exact text <Xml会社>1</Xml会社> is replaced; any other company value is left as it
        ' is.
        strIni = strIni.Replace("<Xml会社>1</Xml会社>", "<Xml会社>" & KAISYA & "</Xml会社>")
        File.WriteAllText(mstrIni, strIni, Shift_JIS)
        File.Delete(mstrDef)
        ' The Oracle string is the text after <Xmlオラクル> up to the next "<".
        mcnn = New OracleClient.OracleConnection(Split(Split(strIni, "<Xmlオラクル>")(1), "<")(0))
        mcnn.Open()
        subDelete()
        ' Store 2 has bukacd 1; this is the branch row shown in cyan.
        Exec("INSERT INTO tenpo (kaisya, cd, nm, bukacd) VALUES (:k, 1, '本店', 0), (:k, 2, '駅前店', 1), (:k, 3, '郊外店', 0)")
        Exec("INSERT INTO maker (kaisya, cd, nm) VALUES (:k, 10, 'ブランドＡ')")
        ' Colours are main 8 and sizes main 6. Settings 55 and 399 are set to 1.
        Exec("INSERT INTO sname (kaisya, main, sub, nm, value1) VALUES (:k, 8, 1, 'ブラック', 0), (:k, 8, 2, 'ホワイト', 0)," &
             " (:k, 6, 1, 'Ｍ', 0), (:k, 6, 2, 'Ｌ', 0), (:k, 999, 55, '', 1), (:k, 999, 399, '', 1)")
        ' The messages of company 1 are copied, so message lookups under company 98 find the same
        ' texts.
        Exec("INSERT INTO msg (kaisya, no, msg1) SELECT :k, no, msg1 FROM msg WHERE kaisya = 1")
        Exec("INSERT INTO syohn (kaisya, jan, maker, hinban, color, size, name, jodai, gedai) VALUES (:k, 11, 10, 'HQ-900', 1, 1, 'シャツ', 5000, 2500)," &
             " (:k, 12, 10, 'HQ-900', 1, 2, 'シャツ', 5000, 2500), (:k, 21, 10, 'HQ-900', 2, 1, 'シャツ', 5000, 2500), (:k, 22, 10, 'HQ-900', 2, 2, 'シャツ', 5000, 2500)")
        ' Worked example for store 1, black M: purchases are 10. The kubun 1 row of 2 and sales of
        ' 3 lower the stock to 5, and the rows dated 20261220 and 20261221 fall after the date.
        Exec("INSERT INTO sitzm (kaisya, tenpo, hiduke, jan, kubun, kosu) VALUES (:k, 1, 20261201, 11, 0, 10), (:k, 1, 20261201, 12, 0, 8)," &
             " (:k, 1, 20261201, 21, 0, 6), (:k, 1, 20261201, 22, 0, 4), (:k, 2, 20261202, 11, 0, 5), (:k, 2, 20261202, 22, 0, 7)," &
             " (:k, 3, 20261203, 12, 0, 3), (:k, 1, 20261205, 11, 1, 2), (:k, 1, 20261220, 11, 0, 50)")
        Exec("INSERT INTO urtzm (kaisya, tenpo, hiduke, jan, kubun, kosu) VALUES (:k, 1, 20261210, 11, 0, 3), (:k, 2, 20261210, 11, 0, 1)," &
             " (:k, 2, 20261211, 22, 0, 2), (:k, 3, 20261212, 12, 0, 1), (:k, 1, 20261221, 11, 0, 9)")
        ' Transfers move 2 white M from store 1 (stock 6 to 4) into store 3 (stock 0 to 2).
        Exec("INSERT INTO idotz (kaisya, tenpo, hiduke, jan, kubun, kosu) VALUES (:k, 1, 20261206, 21, 1, 2), (:k, 3, 20261206, 21, 0, 2)")
        Exec("INSERT INTO zaitz (kaisya, tenpo, hiduke, jan, kubun, kosu) VALUES (:k, 1, 20261207, 12, 0, -1)")
    End Sub

    ''' <summary>
    ''' Stops the polling, removes company 98's rows, closes the connection, restores the INI bytes,
    ''' deletes the definition file and gives fresh globals for the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mtmr.Stop()
        subDelete()
        mcnn.Close()
        File.WriteAllBytes(mstrIni, mbytIni)
        File.Delete(mstrDef)
        subGlobals_New()
    End Sub

    ' The program keeps its state in module globals made once per start, and FormClosed clears
    ' them: every start gets new ones.
    Private Shared Sub subGlobals_New()
        ' Replaces every public shared DataTable or non-array class field of modCommon whose type
        ' belongs to the program's assembly. Strings are not touched. Each such type needs a
        ' parameterless constructor for Activator.CreateInstance.
        For Each f As FieldInfo In GetType(modCommon).GetFields(BindingFlags.Public Or BindingFlags.Static)
            If f.FieldType Is GetType(DataTable) OrElse (f.FieldType.IsClass AndAlso Not f.FieldType.IsArray AndAlso f.FieldType.Assembly Is GetType(modCommon).Assembly) Then
                ' A form still held in a global is disposed before it is replaced.
                If TypeOf f.GetValue(Nothing) Is Form Then CType(f.GetValue(Nothing), Form).Dispose()
                f.SetValue(Nothing, Activator.CreateInstance(f.FieldType))
            End If
        Next
    End Sub

    Private Sub Exec(ByVal strSQL As String)
        Dim cmd As New OracleClient.OracleCommand(strSQL, mcnn)
        ' Only ":k" is bound, so every statement passed here may use that parameter alone.
        cmd.Parameters.AddWithValue("k", KAISYA)
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub subDelete()
        For Each strTbl As String In {"tenpo", "maker", "sname", "msg", "syohn", "sitzm", "urtzm", "idotz", "zaitz"}
            Exec("DELETE FROM " & strTbl & " WHERE kaisya = :k")
        Next
    End Sub

    Private Function fncMsg(ByVal intNo As Integer) As String
        ' Reads company 1's message text to compare with what the program showed.
        Dim cmd As New OracleClient.OracleCommand("SELECT msg1 FROM msg WHERE kaisya = 1 AND no = " & intNo, mcnn)
        Return CStr(cmd.ExecuteScalar())
    End Function

    ''' <summary>
    ''' Steps run strictly in the order they are queued.
    ''' </summary>
    Private Sub Steps(ByVal cond As Func(Of Boolean), ByVal act As Action)
        mqueSteps.Enqueue(Tuple.Create(cond, act))
    End Sub

    ''' <summary>
    ''' The deadline is three minutes from construction.
    ''' </summary>
    Private ReadOnly mdtmLimit As DateTime = Now.AddMinutes(3)

    Private Sub mtmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmr.Tick
        If Now > mdtmLimit Then   ' a step that never comes must not hang the run
            Console.WriteLine("ProgramTests: step " & mqueSteps.Count & " from the end never came")
            ' Exits the whole process, because the test thread is inside Main's message loop and
            ' cannot return.
            Environment.Exit(2)
        End If
        ' Only the head step's condition is checked, so a later step waits even when its own
        ' condition already holds.
        If mqueSteps.Count = 0 OrElse Not mqueSteps.Peek().Item1.Invoke() Then Exit Sub
        ' The step is dequeued before its action is posted. Even if the action opens a modal
        ' dialog, the next tick can then move on to the following step.
        mctlPost.BeginInvoke(mqueSteps.Dequeue().Item2)
    End Sub

    Private Shared Sub Leave(ByVal ctl As Control)
        GetType(Control).GetMethod("OnLeave", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ' A key as the form's KeyDown handler receives it.
    Private Shared Sub Key(ByVal frm As Form, ByVal k As Keys)
        ' Calls the form's OnKeyDown directly, so keys reach the form regardless of focus.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {New KeyEventArgs(k)})
    End Sub

    Private Shared Function fncForm(ByVal strType As String) As Form
        ' Returns the first visible open form whose type name contains the text, or Nothing.
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name.Contains(strType))
    End Function

    ' The text a message box shows, and the box closed.
    Private Shared Function fncMsgBox_Close() As String
        ' Joins whatever private string fields the box type holds with "|", so the asserts use
        ' Contains rather than equality.
        Dim frm As Form = fncForm("MessageBox")
        Dim strText As String = String.Join("|", frm.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).
            Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(frm))))
        frm.Close()
        Return strText
    End Function

    <Fact>
    Public Sub SessionChecksCriteriaShowsStoresAndPairsWritesCsvAndStaffOnF1()
        Dim lstMsg As New List(Of String)
        Dim intDone As Integer = 0
        Dim frm範囲 As Frmプリント範囲 = gFrmプリント範囲
        Dim frm結果 As Form = Nothing
        ' Four rows (total plus the three stores) by 12 columns: four colour/size pairs times
        ' sales, purchases and stock.
        Dim decGrid(3, 11) As Decimal
        Dim strCaption As String = ""
        Dim colBranch As Color
        Dim strCancelMsg As String = ""
        ' Starts True, so the False assert passes only if the F8 step ran and found no file.
        Dim blnCancelFile As Boolean = True
        ' Late-bound under Option Strict Off, so the grid's members are reached without its type.
        Dim mrs As Object = Nothing
        Dim strCsv As String = Path.Combine(Path.GetTempPath(), "SK2415_ProgramTest.csv")
        File.Delete(strCsv)
        ' Fills brand and item number with a leave each, so their checks run. It fills the date
        ' without a leave, presses F12 and moves the counter on.
        Dim F12 = Sub(strMaker As String, strHinban As String, strDate As String)
                      frm範囲.txtメーカーFrom.Text = strMaker
                      Leave(frm範囲.txtメーカーFrom)
                      frm範囲.txt品番From.Text = strHinban
                      Leave(frm範囲.txt品番From)
                      frm範囲.txt日付From.Text = strDate
                      Key(frm範囲, Keys.F12)
                      intDone += 1
                  End Sub
        Dim MsgBoxOpen As Func(Of Boolean) = Function() fncForm("MessageBox") IsNot Nothing

        Dim strF3 As String = ""
        Dim fncInputBox = Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = "担当者")
        ' F3 puts the boxes back; Shift+F1 is F13 担当者, answered 42 in its input box; Shift+F5 is
        ' F17 設定, answered with printer PRN-SK.
        Steps(Function() frm範囲.Visible, Sub()
                                             ' The 77 typed here must return to 0 after F3.
                                             frm範囲.txtメーカーFrom.Text = "77"
                                             Key(frm範囲, Keys.F3)
                                             strF3 = frm範囲.txtメーカーFrom.Text
                                             Key(frm範囲, Keys.ShiftKey)
                                             Key(frm範囲, Keys.F1)
                                             Key(frm範囲, Keys.ShiftKey)
                                             Key(frm範囲, Keys.F5)
                                             ' Releasing Shift after the F5 press, so the later F
                                             ' keys are read in the first bank.
                                             GetType(Control).GetMethod("OnKeyUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm範囲, {New KeyEventArgs(Keys.ShiftKey)})
                                             ' The counter at 1 lets the first F12 step start.
                                             intDone += 1
                                         End Sub)
        Steps(Function() fncInputBox() IsNot Nothing, Sub()
                                Dim frm As Form = fncInputBox()
                                Dim ctls = frm.Controls.Cast(Of Control)
                                ' The answer 42 is later shown and saved zero-padded as 00042.
                                ctls.OfType(Of TextBox).First().Text = "42"
                                ctls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                            End Sub)
        Steps(Function() fncForm("設定") IsNot Nothing, Sub()
                                                            Dim frm As FrmSK2415_設定 = fncForm("設定")
                                                            frm.cmbプリンター.Text = "PRN-SK"
                                                            frm.btnOK.PerformClick()
                                                        End Sub)
        ' Brand 0 gives the set-brand message.
        Steps(Function() intDone = 1, Sub() F12("0", "HQ-900", "2026/12/15"))
        Steps(MsgBoxOpen, Sub() lstMsg.Add(fncMsgBox_Close()))
        ' An item number of " " gives the set-item-number message.
        Steps(Function() intDone = 2, Sub() F12("10", " ", "2026/12/15"))
        Steps(MsgBoxOpen, Sub() lstMsg.Add(fncMsgBox_Close()))
        ' 2026/11/30 comes before every movement, so no data is found and message 15 appears.
        Steps(Function() intDone = 3, Sub() F12("10", "HQ-900", "2026/11/30"))
        Steps(MsgBoxOpen, Sub() lstMsg.Add(fncMsgBox_Close()))
        ' Valid criteria open the result form.
        Steps(Function() intDone = 4, Sub() F12("10", "HQ-900", "2026/12/15"))
        ' Waits until the result form is visible, its grid is shown and the cursor is back to
        ' default, and keeps the grid in mrs.
        Steps(Function()
                  frm結果 = fncForm("店舗別在庫")
                  If frm結果 Is Nothing Then Return False
                  mrs = frm結果.GetType().GetProperty("mrs明細", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm結果)
                  Return mrs.Visible AndAlso frm結果.Cursor Is Cursors.Default
              End Function,
              Sub()
                  For r As Integer = 0 To 3
                      For p As Integer = 1 To 4
                          ' For pair p the columns are p*3-3, p*3-2 and p*3-1: p = 1 fills 0, 1, 2
                          ' and p = 4 fills 9, 10, 11.
                          decGrid(r, p * 3 - 3) = mrs(r, "U_0" & p).Value
                          decGrid(r, p * 3 - 2) = mrs(r, "S_0" & p).Value
                          decGrid(r, p * 3 - 1) = mrs(r, "Z_0" & p).Value
                      Next
                  Next
                  strCaption = mrs(2, "TITLE").Value & "," & mrs.Template.ColumnHeaders(4, 0).Caption & "," & mrs.Template.ColumnHeaders(7, 1).Caption
                  ' Row 2 is store 2, the branch.
                  colBranch = mrs.MRows(2).BackColor
                  ' F8 with the save dialog cancelled, then chosen.
                  gobjCommDB.mfncCSV_Dialog = Function(dlg) DialogResult.Cancel
                  Key(frm結果, Keys.F8)
                  strCancelMsg = frm結果.GetType().GetProperty("CntFP", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm結果).mcntFPstrMsg
                  blnCancelFile = File.Exists(strCsv)
                  gobjCommDB.mfncCSV_Dialog = Function(dlg)
                                                  dlg.FileName = strCsv
                                                  Return DialogResult.OK
                                              End Function
                  Key(frm結果, Keys.F8)
                  ' F1 closes the result form; the session's last step then waits for the counter
                  ' at 5.
                  Key(frm結果, Keys.F1)
              End Sub)
        ' The four F12 runs have moved the counter from 1 to 5. F1 on the criteria form then ends
        ' the session.
        Steps(Function() intDone = 5, Sub() Key(frm範囲, Keys.F1))
        ' Taken before Main runs, so the disposed form can still be checked afterwards.
        Dim frm集計 As Form = gFrm集計明細
        mtmr.Start()
        ' Runs the program's message loop on this thread until the session closes; the timer steps
        ' drive it from inside.
        mFrmSK2415.Main()

        ' An empty queue proves every step ran.
        Assert.Equal(0, mqueSteps.Count)
        Assert.Equal("0", strF3)
        Assert.Equal("00042", frm範囲.CntHP.mcntHP_NAME(8))
        Assert.Equal("PRN-SK", frm範囲.CntHP.mcntHP_NAME(11))
        Assert.Equal("PRN-SK", gstrPrinterNm)
        Assert.Contains("ブランド　を設定してください。", lstMsg(0))
        Assert.Contains("品番　を設定してください。", lstMsg(1))
        Assert.Contains(fncMsg(15), lstMsg(2))
        ' TTL, 本店, 駅前店, 郊外店 × (ブラック Ｍ, ブラック Ｌ, ホワイト Ｍ, ホワイト Ｌ) × 売/仕/在
        Assert.Equal(New Decimal(,) {{4, 15, 9, 1, 11, 9, 0, 6, 6, 2, 11, 9}, {3, 10, 5, 0, 8, 7, 0, 6, 4, 0, 4, 4},
                                     {1, 5, 4, 0, 0, 0, 0, 0, 0, 2, 7, 5}, {0, 0, 0, 1, 3, 2, 0, 0, 2, 0, 0, 0}}, decGrid)
        ' Row 2's title and the captions of header cells (4, 0) and (7, 1).
        Assert.Equal("駅前店,ブラック,Ｌ", strCaption)
        ' The item table holds the cost (下代) in DKIN and the retail price (上代) in UKIN.
        Assert.Equal({2500D, 5000D}, {CDec(gdtbHINBAN.Rows(0)("DKIN")), CDec(gdtbHINBAN.Rows(0)("UKIN"))})
        Assert.Equal(Color.Cyan, colBranch)
        Assert.Equal(fncMsg(23), strCancelMsg)
        Assert.False(blnCancelFile)
        Dim strLines() As String = File.ReadAllLines(strCsv, Shift_JIS)
        ' The title is the first line; Skip(3) passes over it and the next two lines to reach the
        ' store rows.
        Assert.Equal("品番店舗別在庫(SK2415)", strLines(0))
        Assert.Equal({"1,本店,20261215,10,ブランドＡ,HQ-900,シャツ,ブラック,Ｍ,3,10,5,ブラック,Ｌ,0,8,7,ホワイト,Ｍ,0,6,4,ホワイト,Ｌ,0,4,4",
                      "2,駅前店,20261215,10,ブランドＡ,HQ-900,シャツ,ブラック,Ｍ,1,5,4,ブラック,Ｌ,0,0,0,ホワイト,Ｍ,0,0,0,ホワイト,Ｌ,2,7,5",
                      "3,郊外店,20261215,10,ブランドＡ,HQ-900,シャツ,ブラック,Ｍ,0,0,0,ブラック,Ｌ,1,3,2,ホワイト,Ｍ,0,0,2,ホワイト,Ｌ,0,0,0"},
                     strLines.Skip(3).ToArray())
        ' F1 wrote the staff code and the CSV folder back; the definition file, made at start, holds the F17 printer.
        Dim strIni As String = File.ReadAllText(mstrIni, Shift_JIS)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", strIni)
        ' The temp folder is stored without its trailing "/".
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & Path.GetTempPath().TrimEnd("/"c) & "</XmlCSV_WRITE_PATHLast>", strIni)
        Assert.Contains("<Xmlプリンター>PRN-SK</Xmlプリンター>", File.ReadAllText(mstrDef, Shift_JIS))
        ' F1 disposed the session's forms; none is left to a finalizer.
        Assert.True(frm集計.IsDisposed AndAlso frm範囲.IsDisposed AndAlso frm範囲.gFrm店舗選択.IsDisposed)
    End Sub

End Class
