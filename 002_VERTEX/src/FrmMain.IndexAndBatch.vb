' Imports tab-separated score files into SQLite, writes per-date CSV exports from them, and runs a
' batch that recalculates and exports grid results over a range of dates and chosen focus
' settings. All database work goes through the shared connection aDB. UpdateSS records a date in
' dtlist only after its import has committed, and DLChk reads dtlist, so a date counts as done
' only after a complete import. In the batch, changing cbDt clears the grids, LoadDeba refills dg
' for the current date and focus, and dg is then grouped into CSV lines. The batch checks StopF
' between units of work so it can end early. FtpDown2 fetches single files by FTP and reports
' either a status code or an error text.
Imports System.IO
Imports System.Net
Imports System.Globalization
Imports System.Drawing.Printing
Imports System.Data.SQLite

Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' Builds a text such as "1着:3 2着:5,7 3着:1" from race_all rows for places 1 to 3. Appending "*"
    ''' to rid makes glob a prefix match on rid_u.
    ''' </summary>
    Private Function GetTTRes(ByVal rid As String) As String

        Dim ret As String = ""
        Dim r1 As String = "1着:"
        Dim r2 As String = "2着:"
        Dim r3 As String = "3着:"

        Using com As New SQLiteCommand(aDB)

            com.CommandText = "select uban,chaku from race_all where rid_u glob @rid " & _
                    "and chaku in(1,2,3) order by chaku"
            com.Parameters.AddWithValue("@rid", rid & "*")
            Dim dr As SQLiteDataReader = com.ExecuteReader
            Do While dr.Read
                Select Case Nz(dr("chaku"))
                    Case "1"
                        ' Each label is three characters long, so a length of 3 means no number
                        ' has been added yet and the first one goes in without a comma. For
                        ' example, numbers 4 then 6 for first place give "1着:4,6".
                        If r1.Length = 3 Then
                            r1 = r1 & Nz(dr("uban"))
                        Else
                            r1 = r1 & "," & Nz(dr("uban"))
                        End If
                    Case "2"
                        If r2.Length = 3 Then
                            r2 = r2 & Nz(dr("uban"))
                        Else
                            r2 = r2 & "," & Nz(dr("uban"))
                        End If
                    Case "3"
                        If r3.Length = 3 Then
                            r3 = r3 & Nz(dr("uban"))
                        Else
                            r3 = r3 & "," & Nz(dr("uban"))
                        End If
                End Select

            Loop
            dr.Close()
        End Using

        ' A place with no rows is left out. Each part that is kept gets a leading space, and
        ' Mid(ret, 2) removes the first one, so the result is empty when no rows matched.
        If r1.Length > 3 Then
            ret = ret & " " & r1
        End If
        If r2.Length > 3 Then
            ret = ret & " " & r2
        End If
        If r3.Length > 3 Then
            ret = ret & " " & r3
        End If
        If ret.Length > 0 Then ret = Mid(ret, 2)
        Return ret


    End Function


    ''' <summary>
    ''' Reads f1, a tab-separated file whose first line names columns of ss0, and runs one insert or
    ''' replace per data line. It then adds each line of f2 to ridlist as a rid. Everything runs in
    ''' one transaction: any failure stores the message in gErrMsg, rolls back and returns False. On
    ''' success it records Dt, commits and writes the N1 to N5 CSV exports.
    ''' </summary>
    Private Function UpdateSS(ByVal f1 As String, ByVal f2 As String, ByVal Dt As String) As Boolean

        gErrMsg = ""
        Dim tr As SQLiteTransaction = aDB.BeginTransaction
        Using com As New SQLiteCommand(aDB), com1 As New SQLiteCommand(aDB)

            Try
                Using st As New StreamReader(f1)
                    Dim Sql = "insert or replace into ss0("
                    Dim ln As String = st.ReadLine
                    ' Values are matched to columns by position. A data line with more fields than
                    ' the header makes that insert fail, and the whole import is rolled back.
                    Dim fld() As String = ln.Split(vbTab)
                    For i As Integer = 0 To UBound(fld)
                        Sql = Sql & IIf(i = 0, "", ",").ToString & QuoteColumnName(fld(i))
                    Next
                    Sql = Sql & ") values("
                    Do While st.Peek >= 0
                        Dim d() As String = st.ReadLine.Split(vbTab)
                        Dim d2 As String = ""
                        com.Parameters.Clear()
                        For i As Integer = 0 To UBound(d)
                            Dim pName As String = "@p" & i.ToString
                            d2 = d2 & IIf(i = 0, "", ",").ToString & pName
                            ' The first field is bound as text, which keeps a key such as "0123"
                            ' as it is. ToNumericValue would turn it into 123. Empty later fields
                            ' become NULL.
                            If i = 0 Then
                                com.Parameters.AddWithValue(pName, d(i))
                            Else
                                If d(i) = "" Then
                                    com.Parameters.AddWithValue(pName, DBNull.Value)
                                Else
                                    com.Parameters.AddWithValue(pName, ToNumericValue(d(i)))
                                End If
                            End If
                        Next
                        d2 = d2 & ")"
                        ' The statement is rebuilt for every line because the number of
                        ' placeholders follows that line's field count.
                        com.CommandText = Sql & d2
                        com.ExecuteNonQuery()
                    Loop

                End Using
                Using st As New StreamReader(f2)
                    Do While st.Peek >= 0
                        Dim ln As String = st.ReadLine
                        com.Parameters.Clear()
                        com.CommandText = "insert or replace into ridlist values(@rid)"
                        com.Parameters.AddWithValue("@rid", ln)
                        com.ExecuteNonQuery()
                    Loop
                End Using

                ' The function name serves as the result variable and is read again below to
                ' decide whether to commit.
                UpdateSS = True
            Catch ex As Exception
                gErrMsg = ex.Message
                UpdateSS = False
                tr.Rollback()
            End Try

            ' dtlist is written inside the same transaction and only on success, so DLChk never
            ' reports a date whose import failed.
            If UpdateSS = True Then
                com.Parameters.Clear()
                com.CommandText = "insert or replace into dtlist values(@dt)"
                com.Parameters.AddWithValue("@dt", Dt)
                com.ExecuteNonQuery()
                tr.Commit()
                ' An export error is shown in a box; the function still returns True, as the import
                ' is committed.
                Try

                    ' Writes five files named after Dt, each overwritten (append False). If a
                    ' folder under AppPath is missing, the exception goes to the message box
                    ' below, but the committed import remains.
                    Using st4 As New StreamWriter(AppPath() & "\N4\N4_" & Dt & ".csv", False), st5 As New StreamWriter(AppPath() & "\N5\N5_" & Dt & ".csv", False)
                        Using st1 As New StreamWriter(AppPath() & "\N1\N1_" & Dt & ".csv", False), st2 As New StreamWriter(AppPath() & "\N2\N2_" & Dt & ".csv", False), st3 As New StreamWriter(AppPath() & "\N3\N3_" & Dt & ".csv", False)
                            com.Parameters.Clear()
                            com.CommandText = "select * from ridlist where rid glob @pat order by rid"
                            com.Parameters.AddWithValue("@pat", Dt & "*")
                            Dim dr As SQLiteDataReader = com.ExecuteReader
                            Do While dr.Read

                                ' Each output line starts with the rid. For every ss0 row whose
                                ' rid_u begins with that rid, in rid_u order, the line gets one or
                                ' two fields.
                                Dim li1 As String = Nz(dr("rid"))
                                Dim li2 As String = Nz(dr("rid"))
                                Dim li3 As String = Nz(dr("rid"))
                                Dim li4 As String = Nz(dr("rid"))
                                Dim li5 As String = Nz(dr("rid"))

                                com1.Parameters.Clear()
                                com1.CommandText = "select RID_U,N1,N1R,N2,N2R,N3,N3R,SS10,SS11" &
                                    " from ss0 where rid_u glob @pat order by rid_u"
                                com1.Parameters.AddWithValue("@pat", Nz(dr("rid")) & "*")
                                Dim dr1 As SQLiteDataReader = com1.ExecuteReader
                                Do While dr1.Read
                                    ' Val giving 0 (zero, empty or non-numeric) writes empty
                                    ' fields so the columns stay aligned. N1 to N3 add a value and
                                    ' its R column, SS10 adds one value, and SS11 is divided by 4
                                    ' with one decimal, so 10 becomes "2.5".
                                    If Val(Nz(dr1("N1"))) = 0 Then
                                        li1 = li1 & ",,"
                                    Else
                                        li1 = li1 & "," & Nz(dr1("N1")) & "," & Nz(dr1("N1R"))
                                    End If
                                    If Val(Nz(dr1("N2"))) = 0 Then
                                        li2 = li2 & ",,"
                                    Else
                                        li2 = li2 & "," & Nz(dr1("N2")) & "," & Nz(dr1("N2R"))
                                    End If
                                    If Val(Nz(dr1("N3"))) = 0 Then
                                        li3 = li3 & ",,"
                                    Else
                                        li3 = li3 & "," & Nz(dr1("N3")) & "," & Nz(dr1("N3R"))
                                    End If
                                    If Val(Nz(dr1("SS10"))) = 0 Then
                                        li4 = li4 & ","
                                    Else
                                        li4 = li4 & "," & Nz(dr1("SS10"))
                                    End If
                                    If Val(Nz(dr1("SS11"))) = 0 Then
                                        li5 = li5 & ","
                                    Else
                                        li5 = li5 & "," & (Val(Nz(dr1("SS11"))) / 4).ToString("0.0")
                                    End If
                                Loop
                                ' Lines of 17 characters or fewer are not written, so a rid with
                                ' too little appended data leaves no line in that file.
                                If li1.Length > 17 Then st1.WriteLine(li1)
                                If li2.Length > 17 Then st2.WriteLine(li2)
                                If li3.Length > 17 Then st3.WriteLine(li3)
                                If li4.Length > 17 Then st4.WriteLine(li4)
                                If li5.Length > 17 Then st5.WriteLine(li5)
                                dr1.Close()
                            Loop
                            dr.Close()
                        End Using
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "VERTEX(体験版)")
                End Try
            End If

        End Using
        ' The input files are deleted whether the import succeeded or not. Delete errors are
        ' ignored.
        Try
            File.Delete(f1)
        Catch ex As Exception

        End Try
        Try
            File.Delete(f2)
        Catch ex As Exception

        End Try

        Return UpdateSS

    End Function

    ''' <summary>
    ''' Wraps a trimmed header name in double quotes and doubles any quote inside it, so a"b becomes
    ''' "a""b". This lets names with spaces or quotes be used as column identifiers.
    ''' </summary>
    Private Function QuoteColumnName(ByVal name As String) As String
        Return """" & name.Trim().Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Tries an integer first, then a float, both in the invariant culture, and otherwise returns
    ''' the original text. "12" gives Long 12 and "1.5" gives Double 1.5. "1,5" fails both parses
    ''' and stays a string.
    ''' </summary>
    Private Function ToNumericValue(ByVal s As String) As Object
        Dim l As Long
        If Long.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, l) Then Return l
        Dim dbl As Double
        If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, dbl) Then Return dbl
        Return s
    End Function

    ''' <summary>
    ''' Returns True when dtlist holds a row for dt. UpdateSS writes that row only after a
    ''' successful import.
    ''' </summary>
    Private Function DLChk(ByVal dt As String) As Boolean

        Using com As New SQLiteCommand(aDB)
            com.CommandText = "select * from dtlist where dt=@dt"
            com.Parameters.AddWithValue("@dt", dt)
            Dim dr As SQLiteDataReader = com.ExecuteReader
            If dr.HasRows Then
                DLChk = True
            Else
                DLChk = False
            End If
            dr.Close()
        End Using

    End Function

    ''' <summary>
    ''' Shows FrmBat to choose a date range and focus settings, then runs LoadDeba for every date
    ''' and focus in range. For each run it writes three CSV files from dg.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


        Ikka = True
        NoMsg = True
        Dim frmX As New FrmBat
        ' The dialog offers the same dates as cbDt, in the same order.
        For i As Integer = 0 To cbDt.Items.Count - 1
            frmX.cbDt1.Items.Add(cbDt.Items(i).ToString)
            frmX.cbDt2.Items.Add(cbDt.Items(i).ToString)
        Next
        ' Setting SelectedIndex to 0 throws when the list is empty, and that error is ignored
        ' here.
        Try
            frmX.cbDt1.SelectedIndex = 0
            frmX.cbDt2.SelectedIndex = 0
        Catch ex As Exception

        End Try

        frmX.FNo = cbAN.SelectedIndex

        Dim startI As Integer = 0
        Dim endI As Integer = 0

        If frmX.ShowDialog() <> DialogResult.OK Then
            frmX.Dispose()
            Exit Sub
        End If

        '開始終了の番号を取得
        startI = 0
        endI = 0
        ' The dates are compared as strings with "/" removed, which orders correctly only when all
        ' dates share one fixed-width format. endI is the first item at or before the end date,
        ' and startI is the last item at or after the start date. The loop later runs from endI up
        ' to startI, so cbDt is expected to list newer dates first. If nothing matches, an index
        ' stays 0.
        For i As Integer = 0 To cbDt.Items.Count - 1
            If cbDt.Items(i).ToString.Replace("/", "") <= frmX.cbDt2.SelectedItem.ToString.Replace("/", "") Then
                endI = i
                Exit For
            End If
        Next
        For i As Integer = cbDt.Items.Count - 1 To 0 Step -1
            If cbDt.Items(i).ToString.Replace("/", "") >= frmX.cbDt1.SelectedItem.ToString.Replace("/", "") Then
                startI = i
                Exit For
            End If
        Next
        ' The seven dgS rows map to focus indices 0 to 6, which are later assigned to
        ' cbAN.SelectedIndex.
        Dim fP As New List(Of Integer)
        If frmX.dgS.Item("Chk", 0).Value = True Then fP.Add(0)
        If frmX.dgS.Item("Chk", 1).Value = True Then fP.Add(1)
        If frmX.dgS.Item("Chk", 2).Value = True Then fP.Add(2)
        If frmX.dgS.Item("Chk", 3).Value = True Then fP.Add(3)
        If frmX.dgS.Item("Chk", 4).Value = True Then fP.Add(4)
        If frmX.dgS.Item("Chk", 5).Value = True Then fP.Add(5)
        If frmX.dgS.Item("Chk", 6).Value = True Then fP.Add(6)
        frmX.Dispose()

        ' The menu and panel are disabled while the batch runs. StopF is cleared so that only a
        ' stop requested during this run ends it.
        MenuStrip1.Enabled = False
        Panel1.Enabled = False
        butStop.Visible = True
        Sts2("")
        pn.Visible = True
        StopF = False
        Refresh()
        dg2.Visible = False

        pBar.Value = 0
        ' One progress step per date. For example, endI 2 and startI 5 gives a maximum of 4.
        pBar.Maximum = startI - endI + 1
        For i As Integer = endI To startI

            ' Setting the index raises cbDt_SelectedIndexChanged, which clears dg and dg2 before
            ' LoadDeba refills them.
            cbDt.SelectedIndex = i
            SetPBar(pBar.Value + 1)
            For Each j As Integer In fP
                cbAN.SelectedIndex = j
                Sts2(cbDt.SelectedItem.ToString & "(フォーカス" & cbAN.SelectedItem.ToString & ") 出力中")
                ' After LoadDeba fills dg and the totals, DoEvents lets pending clicks, such as
                ' the stop button, run before StopF is checked.
                LoadDeba(False)
                Application.DoEvents()
                ' Jumps past the rest of the focus loop to LP, where the date loop also ends.
                If StopF Then GoTo LP
                If yCnt > 0 Then
                    lbRes.Text = (tSum / yCnt).ToString("0.0") & " " & (fSum / yCnt).ToString("0.0") & " " & _
                                ((tCnt / yCnt2) * 100).ToString("0.0") & " " & ((fCnt / yCnt2) * 100).ToString("0.0") & " " & yCnt2.ToString
                End If
                If yCnt2 > 0 Then
                    lbRes2.Text = (tSum2 / yCnt2).ToString("0.0") & " " & (fSum2 / yCnt2).ToString("0.0") & " " & _
                                ((tCnt2 / yCnt2) * 100).ToString("0.0") & " " & ((fCnt2 / yCnt2) * 100).ToString("0.0") & " " & yCnt2.ToString
                End If


                Application.DoEvents()
                ' The sort by cRID_U puts rows that share the same first 16 characters next to
                ' each other. The grouping below depends on that.
                If dg.Rows.Count > 0 Then
                    dg.Sort(New ColSort(dg.Columns("cRID_U"), System.ComponentModel.ListSortDirection.Ascending))

                    Try
                        ' Three files are written per date and focus: Fol picks the folder for
                        ' each output and focus, and the file name is the date without slashes.
                        ' Existing files are overwritten.
                        Using st1 As New StreamWriter(AppPath() & Fol(0, cbAN.SelectedIndex) & cbDt.SelectedItem.ToString.Replace("/", "") & ".csv"), _
                            st2 As New StreamWriter(AppPath() & Fol(1, cbAN.SelectedIndex) & cbDt.SelectedItem.ToString.Replace("/", "") & ".csv"), _
                            st3 As New StreamWriter(AppPath() & Fol(2, cbAN.SelectedIndex) & cbDt.SelectedItem.ToString.Replace("/", "") & ".csv")
                            Dim lRid As String = ""
                            Dim o1 As String = ""
                            Dim o2 As String = ""
                            Dim o3 As String = ""
                            For h As Integer = 0 To dg.Rows.Count - 1

                                ' One line is written per distinct 16-character prefix. The line
                                ' holds the prefix followed by each row's cJk value; Val turns
                                ' empty or non-numeric values into 0.
                                Dim nRid As String = Mid(Nz(dg("cRID_U", h).Value), 1, 16)
                                If lRid = "" Then
                                    o1 = nRid
                                    o2 = nRid
                                    o3 = nRid
                                    lRid = nRid
                                Else
                                    If lRid <> nRid Then
                                        st1.WriteLine(o1)
                                        st2.WriteLine(o2)
                                        st3.WriteLine(o3)
                                        o1 = nRid
                                        o2 = nRid
                                        o3 = nRid
                                        lRid = nRid
                                    End If
                                End If


                                o1 = o1 & "," & Val(Nz(dg("cJk1", h).Value)).ToString
                                o2 = o2 & "," & Val(Nz(dg("cJk2", h).Value)).ToString
                                o3 = o3 & "," & Val(Nz(dg("cJk3", h).Value)).ToString

                            Next
                            ' The last group is never followed by a change of prefix, so it is
                            ' flushed here.
                            If o1 <> "" Then st1.WriteLine(o1)
                            If o2 <> "" Then st2.WriteLine(o2)
                            If o3 <> "" Then st3.WriteLine(o3)

                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "VERTEX(体験版)")
                    End Try

                End If
            Next
LP:
            If StopF = True Then
                Exit For
            End If
        Next

        ' The screen is restored whether the loop finished or was stopped.
        dg2.Visible = True

        MenuStrip1.Enabled = True
        Panel1.Enabled = True
        butStop.Visible = False
        pn.Visible = False


    End Sub

    Private Sub Sts2(ByVal msg As String)
        lbSts2.Text = msg
        lbSts2.Refresh()
    End Sub
    Private Sub Sts3(ByVal msg As String)
        lbSts3.Text = msg
        lbSts3.Refresh()
    End Sub

    ''' <summary>
    ''' Returns a cached zJc from zen for ridu. On a miss, it takes the newest race_all row for the
    ''' same ket up to the bound below, caches that row's rid_u, jockycd and chaku, and returns
    ''' jockycd. When no row exists, it caches a row of NULLs so later calls take the cache path.
    ''' </summary>
    Private Function GetZJc(ByVal ridu As String, ByVal ket As String, Optional ByVal ret2 As Integer = 0) As String

        Dim ret As String = ""
        Using com As New SQLiteCommand(aDB)
            com.CommandText = "select * from zen where rid_u=@ridu"
            com.Parameters.AddWithValue("@ridu", ridu)
            Dim dr As SQLiteDataReader = com.ExecuteReader
            If dr.HasRows = True Then
                dr.Read()
                ret = Nz(dr("zJc"))
                dr.Close()
            Else
                dr.Close()
                com.Parameters.Clear()
                com.CommandText = "select rid_u,jockycd,chaku from race_all where kettonum=@ket and rid_u between '000000000000000000' and @ridTo order by rid_u desc limit 1"
                com.Parameters.AddWithValue("@ket", ket)
                ' The upper bound is ridu's first 8 characters followed by ten zeros, compared as
                ' text. Combined with descending order and limit 1, this picks the latest
                ' qualifying row at or before that key.
                com.Parameters.AddWithValue("@ridTo", Mid(ridu, 1, 8) & "0000000000")
                dr = com.ExecuteReader
                If dr.HasRows = True Then
                    dr.Read()
                    ret = Nz(dr("jockycd"))
                    ' A place of 0 (missing or non-numeric) is stored as NULL, and a positive
                    ' place is stored as a number.
                    ret2 = Val(Nz(dr("chaku")))
                    Dim cc As Object = DBNull.Value
                    If ret2 > 0 Then cc = ret2
                    Dim ridu_1 As String = Nz(dr("rid_u"))
                    dr.Close()
                    com.Parameters.Clear()
                    com.CommandText = "insert or replace into zen values(@ridu,@ridu1,@ret,@cc,null)"
                    com.Parameters.AddWithValue("@ridu", ridu)
                    com.Parameters.AddWithValue("@ridu1", ridu_1)
                    com.Parameters.AddWithValue("@ret", ret)
                    com.Parameters.AddWithValue("@cc", cc)
                    com.ExecuteNonQuery()
                Else
                    dr.Close()
                    com.Parameters.Clear()
                    com.CommandText = "insert or replace into zen values(@ridu,null,null,null,null)"
                    com.Parameters.AddWithValue("@ridu", ridu)
                    com.ExecuteNonQuery()
                End If

            End If
        End Using

        Return ret

    End Function

    ''' <summary>
    ''' Shows only the dJk column chosen by cb, and only the rows that have a value in it. With no
    ''' selection (-1), every row is hidden. KaiRef then runs on the filtered grid.
    ''' </summary>
    Private Sub cb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb.SelectedIndexChanged

        If dg2.Rows.Count <= 0 Then Exit Sub

        If cb.SelectedIndex = -1 Then
            For i As Integer = 0 To dg2.Rows.Count - 1
                dg2.Rows(i).Visible = False
            Next
            Exit Sub
        End If

        Dim jsCol As String = ""

        ' Index 0 maps to dJk1, 1 to dJk2 and 2 to dJk3.
        jsCol = "dJk" & (cb.SelectedIndex + 1).ToString

        dg2.Columns("dJk1").Visible = False
        dg2.Columns("dJk2").Visible = False
        dg2.Columns("dJk3").Visible = False
        dg2.Columns(jsCol).Visible = True

        For i As Integer = 0 To dg2.Rows.Count - 1
            If Nz(dg2.Item(jsCol, i).Value) <> "" Then
                dg2.Rows(i).Visible = True
            Else
                dg2.Rows(i).Visible = False
            End If
        Next
        KaiRef()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Clipboard.Clear()
        ' Spaces become tabs so the two result lines paste as two rows of separate cells.
        Clipboard.SetText(lbRes.Text.Replace(" ", vbTab) & vbCrLf & lbRes2.Text.Replace(" ", vbTab))
    End Sub

    Private Sub Sts(ByVal msg As String)
        lbSts.Text = msg
        lbSts.Refresh()
    End Sub


    '****************************************************************
    '*  概要  FtpWebRequestによるダウンロード
    '*  引数  Fnm   :ローカルのUNC
    '*        fFolder :ドライブからのパス と ファイル名
    '*        入力時は\区切り　呼ぶときに変換する
    '*        ttl INPUTタイトル
    '   subName    dlしたファイル名を変更して保存する

    '****************************************************************
    Private Function FtpDown2(ByVal Fnm As String, ByVal fFolder As String, Optional ByVal ttl As String = "", Optional ByVal subName As String = "") As String

        ' Returns the first three characters of the FTP status description, such as a reply code,
        ' on success, or the exception message on failure. Deleting any existing local file first
        ' means a failure before the file is created leaves no old copy behind.
        FtpDown2 = ""
        Call Sts(ttl & GetFileNameFromPath(Fnm) & "ダウンロード")
        '既存のファイルを削除
        If System.IO.File.Exists(Fnm) Then
            'ファイルが存在する時は削除
            Try
                System.IO.File.Delete(Fnm)
            Catch ex As System.Exception
            End Try
        End If
        'ダウンロードするファイルのURI
        Dim Uri As String, Usr As String, Pass As String
        Uri = My.Settings.FtpUri
        Usr = "FTP_USER_PLACEHOLDER"
        Pass = "FTP_PASSWORD_PLACEHOLDER"
        Dim ftpuri As Uri
        ' subName changes only the remote file name; the local file keeps the name in Fnm.
        If subName <> "" Then
            ftpuri = New Uri(Uri & fFolder & "/" & subName)
        Else
            ftpuri = New Uri(Uri & fFolder & "/" & GetFileNameFromPath(Fnm))
        End If

        Dim reqFTP As FtpWebRequest = Nothing
        Dim ftpRes As FtpWebResponse = Nothing
        Dim respStm As Stream = Nothing
        Dim fileStm As FileStream = Nothing

        Try
            'FtpWebRequestの作成
            reqFTP = DirectCast(WebRequest.Create(ftpuri), FtpWebRequest)
            'ログインユーザー名とパスワードを設定
            reqFTP.Credentials = New NetworkCredential(Usr, Pass)
            'メソッドにファイのダウンロードを指定
            reqFTP.Method = WebRequestMethods.Ftp.DownloadFile
            ' KeepAlive False closes the connection after this one request instead of keeping it
            ' for reuse.
            reqFTP.KeepAlive = False
            'バイナリモードで転送する
            reqFTP.UseBinary = True
            'PASVモードを使う
            reqFTP.UsePassive = True
            'サーバーからResponseの受信
            ftpRes = DirectCast(reqFTP.GetResponse(), FtpWebResponse)
            respStm = ftpRes.GetResponseStream()
            'ローカルに保存するファイルの準備
            fileStm = New FileStream(Fnm, FileMode.Create, FileAccess.Write)
            'ファイルへの書き込み
            Dim buf(1023) As Byte
            ' Copies the response in 1024-byte chunks until Read returns 0, which marks the end of
            ' the stream.
            While True
                Dim readSize As Integer = respStm.Read(buf, 0, buf.Length)
                If readSize = 0 Then
                    Exit While
                End If
                fileStm.Write(buf, 0, readSize)
            End While
            '閉じる
            fileStm.Close()
            respStm.Close()

            FtpDown2 = Mid(ftpRes.StatusDescription, 1, 3)

        Catch ex As Exception
            FtpDown2 = ex.Message
        End Try
        ' Runs on both paths, so the streams and the response are closed even after an exception.
        ' Calling Close again on an already closed stream has no further effect.
        If fileStm IsNot Nothing Then fileStm.Close()
        If respStm IsNot Nothing Then respStm.Close()
        If ftpRes IsNot Nothing Then
            ftpRes.Close()
        End If
        Return FtpDown2

    End Function

    Private Sub cbDt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDt.SelectedIndexChanged
        ' Clears both grids when the date changes so that rows from the previous date are not
        ' shown or exported with the new one.
        DGClr(dg)
        DGClr(dg2)
    End Sub

End Class
