' Builds betting files from the race grid and hands them to IPAT_LIB, and handles the main form's
' menus, data-fetch buttons, resize persistence and rate labels. butPat_Click steps cbAN through
' indexes 3 to 6; each change raises cbAN_SelectedIndexChanged, which clears both grids and calls
' KaiRef, and then butDeba_Click refills dg2 before its rows are read. State shared across
' handlers includes the grids, cbDt, cbAN, lsNG, N1R, N5R, StopF and My.Settings. The menu
' handlers run JVGet100.exe synchronously and reload the date list afterwards.
Imports System.Text
Imports System.Data.SQLite
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Joins a folder part chosen by v1 (0 to 2) with a suffix chosen by v2: 0 gives "0\" and 1 to
    ''' 6 give "+n\". For example, Fol(1, 3) returns "\バランス\+3\". Values outside those ranges add
    ''' nothing for their part, so Fol(5, 9) returns "".
    ''' </summary>
    Private Function Fol(ByVal v1 As Integer, ByVal v2 As Integer) As String
        Dim res As String = ""

        Select Case v1
            Case 0 : res = "\的中重視\"
            Case 1 : res = "\バランス\"
            Case 2 : res = "\回収重視\"
        End Select

        Select Case v2
            Case 0
                res = res & "0\"
            Case 1, 2, 3, 4, 5, 6
                res = res & "+" & v2.ToString & "\"
        End Select
        Fol = res
    End Function

    Private Sub butPat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPat.Click
        If dg2.Rows.Count = 0 Then Exit Sub

        Dim dt As String = cbDt.SelectedItem.ToString.Replace("/", "")
        Dim frm As New FrmPAT
        Dim lsRid As New List(Of String)

        Dim Tan As Decimal = 0
        Dim r As Integer

        ' The CSV is written before the total is confirmed, so answering No still leaves the file
        ' on disk, and it overwrites any earlier file for the same date.
        If frm.ShowDialog = DialogResult.OK Then
            Using sw As StreamWriter = New StreamWriter(AppPath() & "\DL\KM\" & dt & ".csv", False, System.Text.Encoding.GetEncoding("shift_jis"))

                ' Each pass selects a cbAN index and rebuilds dg2. After the loop, cbAN is left at
                ' index 6 and the grids show that last pass.
                For r = 3 To 6

                    cbAN.SelectedIndex = r
                    butDeba_Click(butDeba, New System.EventArgs)

                    For i As Integer = 0 To dg2.Rows.Count - 1
                        If dg2.Rows(i).Visible = True Then
                            Dim FK As Boolean = False
                            Dim rid As String = Nz(dg2.Item("dRID_U", i).Value)
                            Dim c3 As Integer = 5

                            ' A row qualifies when any of dJk1 to dJk3 parses above zero. c3 is 5
                            ' in every branch.
                            If Val(Nz(dg2.Item("dJk1", i).Value)) > 0 Then
                                FK = True : c3 = 5
                            ElseIf Val(Nz(dg2.Item("dJk2", i).Value)) > 0 Then
                                FK = True : c3 = 5
                            ElseIf Val(Nz(dg2.Item("dJk3", i).Value)) > 0 Then
                                FK = True : c3 = 5
                            End If
                            If FK = True Then
                                ' lsRid stops a race ID that qualifies in several passes from
                                ' being written or counted twice.
                                If Not lsRid.Contains(rid) Then

                                    Dim c2 As String = Mid(rid, 17, 2)

                                    If Not lsNG.Contains(rid) Then
                                        ' Line layout: date, the two characters at positions 9 and
                                        ' 15 of the ID, bet type, mode, stake and the
                                        ' two-character code at position 17.
                                        Dim Buf As String = dt & "," & Mid(rid, 9, 2) & "," & Mid(rid, 15, 2) & ",TAN,NORMAL," & My.Settings.Tan.ToString & "," & c2

                                        '単勝
                                        sw.WriteLine(Buf)
                                        Tan += My.Settings.Tan

                                        '馬複
                                        If My.Settings.UT > 0 Then
                                            Dim c As String = ""
                                            For Each key4 As String In N5R.Keys
                                                ' A partner must share the first 16 characters of
                                                ' rid and must not be in lsNG. Its N1R value must be
                                                ' from 1 to c3, and its code must differ from c2.
                                                ' Each accepted partner adds one UT stake to the
                                                ' total.
                                                If Mid(key4, 1, 16) = Mid(rid, 1, 16) And Not lsNG.Contains(key4) AndAlso (N1R.Item(key4) >= 1 And N1R.Item(key4) <= c3) AndAlso Mid(key4, 17, 2) <> c2 Then
                                                    c += Mid(key4, 17, 2)
                                                    Tan += My.Settings.UT
                                                End If
                                            Next
                                            If c <> "" Then
                                                ' Codes are concatenated after the row's own code.
                                                ' For example, c2 "03" with partners "01" and "07"
                                                ' gives "03-0107" and adds 2 × UT to Tan.
                                                Buf = dt & "," & Mid(rid, 9, 2) & "," & Mid(rid, 15, 2) & ",UMAFUKU,WHEEL," & My.Settings.UT.ToString & "," & c2 & "-" & c
                                                sw.WriteLine(Buf)

                                            End If
                                        End If

                                        lsRid.Add(rid)

                                    End If
                                End If
                            End If
                        End If
                    Next

                Next

            End Using

            '実行
            If Tan > 0 Then
                If MsgBox("合計" & Tan.ToString & " OK?", MsgBoxStyle.YesNo, "VERTEX(体験版)") = MsgBoxResult.Yes Then

                    Dim fn As String = AppPath() & "\DL\KM\" & dt & ".csv"

                    Dim sblog As StringBuilder = New StringBuilder(AppPath() & "\ipat.log")
                    ' The result buffer is allocated with 4096 characters of capacity for
                    ' ipat_call to fill. A return code of 0 means success; any other code is
                    ' turned into a message by ErrProc.
                    Dim sbresult As StringBuilder = New StringBuilder("" & vbNullChar, 4096)
                    Dim cd As Integer
                    cd = IPAT_LIB.ipat_call(IPAT_LIB.処理コード投票機能半自動, IPAT_LIB.データ種別ファイル名指定, New StringBuilder(fn), sbresult, sblog)

                    If cd <> 0 Then
                        MsgBox(IPAT_LIB.ErrProc(cd), MsgBoxStyle.Exclamation)
                    Else
                        MsgBox("完了しました。", MsgBoxStyle.Information)
                    End If

                End If
            End If

        End If
        ' Reached whether or not the dialog returned OK.
        frm.Dispose()


    End Sub

    ''' <summary>
    ''' Also raised by the loop in butPat_Click, so each pass starts from cleared grids and a reset
    ''' progress bar.
    ''' </summary>
    Private Sub cbAN_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAN.SelectedIndexChanged
        DGClr(dg)
        DGClr(dg2)
        pBar.Value = 0
        KaiRef()
    End Sub

    Private Sub sMenu1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sMenu1.Click
        If cbDt.SelectedIndex < 0 Then Exit Sub

        ' Shell is called with Wait set to True, so InitCb reloads the date list only after the
        ' process exits.
        Shell(IO.Path.Combine(JVPath(), "JVGet100.exe") & " GET:NEXTJV", AppWinStyle.NormalNoFocus, True)
        InitCb()
    End Sub

    Private Sub sMenu2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sMenu2.Click

        Dim frm As New FrmInit
        If frm.ShowDialog = DialogResult.OK Then

            ' The date picked in FrmInit is passed as yyyyMMdd after "INITIAL,".
            Shell(IO.Path.Combine(JVPath(), "JVGet100.exe") & " INITIAL," & frm.DateTimePicker1.Value.ToString("yyyyMMdd"), AppWinStyle.NormalNoFocus, True)
            InitCb()
        End If
        frm.Dispose()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If cbDt.SelectedIndex < 0 Then Exit Sub

        ' The selected date without slashes, plus "*", is passed after "RT,". dg2 is rebuilt once
        ' the process has exited.
        Shell(IO.Path.Combine(JVPath(), "JVGet100.exe") & " RT," & cbDt.SelectedItem.ToString.Replace("/", "") & "*", AppWinStyle.NormalNoFocus, True)
        butDeba_Click(butDeba, New System.EventArgs)
    End Sub

    Private Sub FrmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Only the normal window state is saved, so maximized or minimized sizes never replace the
        ' restored size. Settings are saved on every resize of the visible window, so the resizes while
        ' the form is built do not overwrite the saved size before FrmMain_Shown restores it.
        If WindowState = FormWindowState.Normal AndAlso Visible Then
            My.Settings.fWidth = Me.Size.Width
            My.Settings.fHeight = Me.Size.Height
            Console.WriteLine(Me.Size.Height)
            My.Settings.Save()
        End If
    End Sub

    Private Sub butStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStop.Click
        ' Only raises StopF; this handler stops nothing directly.
        StopF = True
    End Sub

    Private Sub dg2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg2.CellContentClick
        ' RowIndex is -1 for the header row, which would make the item access below fail.
        If e.RowIndex < 0 Then Exit Sub
        If dg2.Rows.Count <= 0 Then Exit Sub
        If dg2.Columns(e.ColumnIndex).Name = "dMei" Then
            Dim frm As New FrmDeba
            frm.oRow = e.RowIndex
            ' FrmDeba is opened modeless, so several can be open at once, each holding the row and
            ' cbAN index from when it was opened.
            frm.oAN = cbAN.SelectedIndex
            frm.Show()

        End If
    End Sub

    ''' <summary>
    ''' Resets the labels first so that an empty dg2 leaves no stale values. Recovery rates average
    ''' the dTan and dFk values over all visible rows, counting empty cells as 0. Hit rates are the
    ''' share of visible rows with a non-empty cell. For example, with 4 visible rows where dTan is
    ''' "300", "0" and two blanks, 単回 is 75.0% and 単的 is 50.0%, because "0" counts as a hit.
    ''' </summary>
    Private Sub KaiRef()

        lbTKai.Text = "単回："
        lbFKai.Text = "複回："
        lbTTeki.Text = "単的："
        lbFTeki.Text = "複的："

        If dg2.Rows.Count = 0 Then Exit Sub

        Dim c1 As Decimal

        c1 = 0
        Dim c3, c4 As Decimal
        c3 = 0
        c4 = 0
        Dim c5, c6 As Decimal
        c5 = 0
        c6 = 0

        For i As Integer = 0 To dg2.Rows.Count - 1
            If dg2.Rows(i).Visible Then
                c1 += 1
                If Nz(dg2.Item("dTan", i).Value) <> "" Then
                    c6 += 1
                    c3 += Val(Nz(dg2.Item("dTan", i).Value))
                End If
                If Nz(dg2.Item("dFk", i).Value) <> "" Then
                    c5 += 1
                    c4 += Val(Nz(dg2.Item("dFk", i).Value))
                End If
            End If
        Next
        ' Guards the Decimal divisions, which would throw when there are no visible rows.
        If c1 > 0 Then

            lbTKai.Text = lbTKai.Text & Math.Round(c3 / c1, 1).ToString("0.0") & "%"
            lbFKai.Text = lbFKai.Text & Math.Round(c4 / c1, 1).ToString("0.0") & "%"
            lbTTeki.Text = lbTTeki.Text & Math.Round((c6 / c1) * 100, 1).ToString("0.0") & "%"
            lbFTeki.Text = lbFTeki.Text & Math.Round((c5 / c1) * 100, 1).ToString("0.0") & "%"
        End If

    End Sub
    Private Sub SMenu3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMenu3.Click

        Dim f As New FrmMaint

        For i As Integer = 0 To cbDt.Items.Count - 1
            f.cbDt1.Items.Add(cbDt.Items(i).ToString)
            f.cbDt2.Items.Add(cbDt.Items(i).ToString)
        Next
        ' Setting SelectedIndex to 0 throws when cbDt is empty; the catch leaves both combos
        ' unselected, and FrmMaint then rejects the run.
        Try
            f.cbDt1.SelectedIndex = 0
            f.cbDt2.SelectedIndex = 0
        Catch ex As Exception
        End Try

        ' The dialog result is not used; FrmMaint commits its own changes before closing.
        If f.ShowDialog = DialogResult.OK Then
        End If

        f.Dispose()

    End Sub


End Class
