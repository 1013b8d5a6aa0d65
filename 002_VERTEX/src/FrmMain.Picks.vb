' Runs up to fifteen parameter sets against one race day's SQLite data to choose horses, then
' gathers every horse chosen by any set into a summary grid. It fetches the day's index files by
' FTP first if needed and loads them with UpdateSS. Each pass rebuilds the work grid dg from a
' joined race query, ranks two index values per race in dgNSS, hides rows that fail the set's
' thresholds, and tallies the visible picks into dicJiku1–3 and running totals. The tallies from
' all passes, together with the last pass's dg rows, feed dg2.
Imports System.Data.SQLite

Partial Public Class FrmMain
    Inherits Form

    'メインセルゴト設定セット
    Private Sub LoadDeba(Optional kyo As Boolean = False)

        ' Nothing runs without a selected date. Passing kyo = True forces the index download even
        ' when DLChk reports the day as already present.
        If Me.cbDt.SelectedIndex < 0 Then Exit Sub

        Dim tDate As String

        ' Removing the slashes turns the displayed date into the digits-only key used for the
        ' .dss/.ds2 file names and as the glob prefix of every race ID below.
        tDate = cbDt.SelectedItem.ToString.Replace("/", "")
        Dim AmDsPass As String = AppPath() & "\DL\" & tDate & ".dss"
        Dim AmDs2Pass As String = AppPath() & "\DL\" & tDate & ".ds2"

        Dim sTm As Integer
        Dim ret As String = ""
        Dim ret2 As String = ""
        ' Both files must be fetched. 226 is the standard FTP "transfer complete" reply, and each
        ' file must also exist on disk before UpdateSS may import them. Any failure leaves the
        ' method before grids or tallies are touched.
        If kyo = True OrElse DLChk(tDate) = False Then
            Sts3("指数ダウンロード中 " & cbDt.SelectedItem.ToString)
            ret = FtpDown2(AmDsPass, "rpss/newss", "指数データ", "")
            ret2 = FtpDown2(AmDs2Pass, "rpss/newss", "指数データ", "")
            If ret <> "226" Or ret2 <> "226" Or Dir(AmDsPass) = "" Or Dir(AmDs2Pass) = "" Then
                Sts3("指数取得失敗")
                Exit Sub
            End If

            If UpdateSS(AmDsPass, AmDs2Pass, tDate) = False Then
                Sts3("指数取得失敗 " & gErrMsg)
                Exit Sub
            End If
        End If


        ' The pick counters and the abnormal-result list are rebuilt from scratch on every call.
        ' The totals tSum, fSum, yCnt and the *2/tCnt/fCnt counters are never reset in this
        ' method, so they keep accumulating.
        dicJiku1.Clear()
        dicJiku2.Clear()
        dicJiku3.Clear()
        lsNG.Clear()

        ' The selection is saved and cleared for the whole calculation and restored at the end.
        ' The early Exit Sub paths above never change it.
        sTm = cb.SelectedIndex
        cb.SelectedIndex = -1

        If Not Ikka Then
            pBar.Maximum = ParamSet.Count
            pBar.Value = 0
        End If

        ' Passes 1–4, 5–8 and 9–15 feed dicJiku1, dicJiku2 and dicJiku3 respectively, as chosen by
        ' the Select Case near the end of the loop.
        For pNum = 1 To 15
            If Ikka = False Then
                SetPBar(pNum)
                Sts3("計算中 " & pNum.ToString & "/15")
            Else
                Sts3("")
            End If


            Dim yP As YInf
            yP = ParamSet(pNum)

            DGClr(dg)

            ' Both dictionaries map race ID to a map from two-digit horse number to one index
            ' value: File1's column for SSW and File2's for SSNW.
            Dim SSW As New Dictionary(Of String, Dictionary(Of String, String))
            Dim SSNW As New Dictionary(Of String, Dictionary(Of String, String))
            Dim lsR As New List(Of String)

            Dim aTran As SQLiteTransaction

            ' One transaction per pass wraps all its reads. It is committed either in the no-data
            ' branch or at the end of the pass.
            aTran = aDB.BeginTransaction

            Using sCmd As New SQLiteCommand(aDB)

                sCmd.CommandText = "select rid from race_o where rid glob @pat and jocd between '01' and '10'"
                sCmd.Parameters.AddWithValue("@pat", tDate & "*")
                Dim sdr As SQLiteDataReader = sCmd.ExecuteReader
                While sdr.Read()
                    lsR.Add(Nz(sdr("rid")))
                End While
                sdr.Close()

                ' The warning fires for eight or fewer qualifying races and then sets NoMsg, so it
                ' shows only once until NoMsg is cleared elsewhere.
                If lsR.Count <= 8 And NoMsg = False Then
                    MsgBox("本日のレース情報が不足しているので正しく計算できません。" & vbNewLine & "JRA-VANデータ更新を実施してから再予想してください。" & vbNewLine & "（代替開催で開催レース数が少ない場合にもこのメッセージが出ます。その場合はそのまま続行してください。）")
                    NoMsg = True
                End If

                ' These maps are keyed by full RID_U across all of the day's races. They are
                ' rebuilt identically on every pass, because the ss0 columns they read do not
                ' depend on the parameter set.
                N1.Clear()
                N1R.Clear()
                N2.Clear()
                N2R.Clear()
                N3.Clear()
                N3R.Clear()
                N4.Clear()
                N4R.Clear()
                N5.Clear()
                N5R.Clear()
                For Each s In lsR
                    ' The column name comes from the parameter set and is concatenated into the
                    ' SQL. The @pat value set on the next line is reused by the File2 query and
                    ' the N-column query that follow.
                    sCmd.CommandText = "select RID_U," & yP.File1 & " from ss0 where rid_u glob @pat order by rid_u"
                    sCmd.Parameters("@pat").Value = s & "*"

                    sdr = sCmd.ExecuteReader
                    Dim dicN1 As New Dictionary(Of String, String)
                    While sdr.Read()
                        ' Characters 17–18 of RID_U are taken as the horse number. Normalising
                        ' through Val and "00" makes "5" and "05" both produce the key "05".
                        Dim ru As Integer = Val(Mid(Nz(sdr("rid_u")), 17, 2))
                        dicN1(ru.ToString("00")) = Val(Nz(sdr(yP.File1)))
                    End While
                    sdr.Close()
                    SSW(s) = dicN1

                    sCmd.CommandText = "select RID_U," & yP.File2 & " from ss0 where rid_u glob @pat order by rid_u"
                    sdr = sCmd.ExecuteReader
                    Dim dicN2 As New Dictionary(Of String, String)
                    While sdr.Read()
                        Dim ru As Integer = Val(Mid(Nz(sdr("rid_u")), 17, 2))
                        dicN2(ru.ToString("00")) = Val(Nz(sdr(yP.File2)))
                    End While
                    sdr.Close()
                    SSNW(s) = dicN2

                    ' dgNSS holds one race at a time, so the N4/N5 ranks below are ranks within
                    ' that race only.
                    DGClr(dgNSS)

                    sCmd.CommandText = "select RID_U,N1,N1R,N2,N2R,N3,N3R,SS10,SS11 from ss0 where rid_u glob @pat"
                    sdr = sCmd.ExecuteReader
                    While sdr.Read()
                        dgNSS.Rows.Add()
                        Dim r As Integer = dgNSS.Rows.Count - 1
                        dgNSS("nRIDU", r).Value = Nz(sdr("RID_U"))
                        dgNSS("nN4", r).Value = Val(Nz(sdr("SS10")))
                        dgNSS("nN5", r).Value = Val(Nz(sdr("SS11")))
                        N1(Nz(sdr("RID_U"))) = Val(Nz(sdr("N1")))
                        N1R(Nz(sdr("RID_U"))) = Val(Nz(sdr("N1R")))
                        N2(Nz(sdr("RID_U"))) = Val(Nz(sdr("N2")))
                        N2R(Nz(sdr("RID_U"))) = Val(Nz(sdr("N2R")))
                        N3(Nz(sdr("RID_U"))) = Val(Nz(sdr("N3")))
                        N3R(Nz(sdr("RID_U"))) = Val(Nz(sdr("N3R")))
                    End While
                    sdr.Close()

                    ' After a descending sort, equal values share the rank of the first of them,
                    ' and otherwise a row's rank is its position plus one.
                    If dgNSS.Rows.Count > 0 Then
                        dgNSS.Sort(New ColSort(dgNSS.Columns("nN4"), System.ComponentModel.ListSortDirection.Descending))
                        dgNSS("nN4R", 0).Value = 1
                        N4(Nz(dgNSS("nRIDU", 0).Value)) = Val(Nz(dgNSS("nN4", 0).Value))
                        N4R(Nz(dgNSS("nRIDU", 0).Value)) = Val(Nz(dgNSS("nN4R", 0).Value))
                        ' For example, nN4 values 50, 50, 40 give ranks 1, 1, 3. The rank and
                        ' value are written to N4/N4R under each row's RID_U.
                        For n2 As Integer = 1 To dgNSS.Rows.Count - 1
                            If Val(Nz(dgNSS("nN4", n2).Value)) = Val(Nz(dgNSS("nN4", n2 - 1).Value)) Then
                                dgNSS("nN4R", n2).Value = dgNSS("nN4R", n2 - 1).Value
                            Else
                                dgNSS("nN4R", n2).Value = n2 + 1
                            End If
                            N4(Nz(dgNSS("nRIDU", n2).Value)) = Val(Nz(dgNSS("nN4", n2).Value))
                            N4R(Nz(dgNSS("nRIDU", n2).Value)) = Val(Nz(dgNSS("nN4R", n2).Value))
                        Next

                        ' N5/N5R are ranked the same way on SS11. N5R later selects the companion
                        ' horses listed in dg2.
                        dgNSS.Sort(New ColSort(dgNSS.Columns("nN5"), System.ComponentModel.ListSortDirection.Descending))
                        dgNSS("nN5R", 0).Value = 1
                        N5(Nz(dgNSS("nRIDU", 0).Value)) = Val(Nz(dgNSS("nN5", 0).Value))
                        N5R(Nz(dgNSS("nRIDU", 0).Value)) = Val(Nz(dgNSS("nN5R", 0).Value))
                        For n2 As Integer = 1 To dgNSS.Rows.Count - 1
                            If Val(Nz(dgNSS("nN5", n2).Value)) = Val(Nz(dgNSS("nN5", n2 - 1).Value)) Then
                                dgNSS("nN5R", n2).Value = dgNSS("nN5R", n2 - 1).Value
                            Else
                                dgNSS("nN5R", n2).Value = n2 + 1
                            End If
                            N5(Nz(dgNSS("nRIDU", n2).Value)) = Val(Nz(dgNSS("nN5", n2).Value))
                            N5R(Nz(dgNSS("nRIDU", n2).Value)) = Val(Nz(dgNSS("nN5R", n2).Value))
                        Next

                    End If

                Next


                ' The left joins bring in horse and jockey names, win and place payouts, race
                ' conditions and the SS9 value and rank from SS0. The where clause keeps only
                ' tracks 01–10, sd 1 or 2 and the listed joken5 codes, and it filters on b.sd and
                ' b.joken5, so rows without a matching race_o row are excluded.
                sCmd.CommandText = "select c.SS9 as cp,c.SS9R as rank,a.ew,a.rid_u,a.rid,a.wban,a.uban,a.jocd,a.racenum,a.kettonum,a.jockycd,j.jockynm,h.baname,a.ryaku,a.chaku,a.ijocd,a.tninki,a.todds,t.tanht,f.fkht,b.joken5,b.sd" & _
                " from race_all as A" & _
                " left join horse as H on a.kettonum=h.kettonum" & _
                " left join tanres as T on a.rid_u=t.RID_U" & _
                " left join fkres as F on a.rid_u=F.RID_U" & _
                " left join race_o as B on a.rid=b.rid" & _
                " left join SS0 as C on a.rid_u=c.rid_u" & _
                " left join jocky as J on a.jockycd=j.jockycd" & _
                " where a.rid_u glob @pat and a.jocd in('01','02','03','04','05','06','07','08','09','10') and b.sd in('1','2') and b.joken5 in('703','005','010','016','999') " & _
                " order by a.rid_u"
                ' The shared parameter switches back from a single race's prefix to the whole
                ' day's prefix.
                sCmd.Parameters("@pat").Value = tDate & "*"
                sdr = sCmd.ExecuteReader
                While sdr.Read()
                    dg.Rows.Add()
                    Dim r As Integer = dg.Rows.Count - 1
                    Dim RID As String = Nz(sdr("RID"))
                    ' Any race ID seen here but missing from the race_o list is added, so the row
                    ' cap computed after the query counts it too.
                    If lsR.Contains(RID) = False Then
                        lsR.Add(RID)
                    End If
                    dg("cRID_U", r).Value = Nz(sdr("RID_U"))
                    dg("cJo", r).Value = JoNm(Nz(sdr("jocd")))
                    dg("cRNum", r).Value = Nz(sdr("racenum"))
                    dg("cSD", r).Value = sdNm(Nz(sdr("SD")))
                    dg("cEW", r).Value = JoNm(Nz(sdr("EW")))
                    dg("cWBan", r).Value = Nz(sdr("WBan"))
                    dg("cWBan", r).Style.BackColor = wkColorB(Nz(sdr("WBan")))
                    dg("cWBan", r).Style.ForeColor = wkColor(Nz(sdr("WBan")))
                    dg("cUBan", r).Value = Nz(sdr("UBan"))
                    dg("cKettoNum", r).Value = Nz(sdr("KettoNum"))
                    dg("cBaName", r).Value = Nz(sdr("baname"))
                    dg("cJockyNm", r).Value = Nz(sdr("jockynm"))
                    dg("cIjoCd", r).Value = Nz(sdr("IjoCd"))
                    ' Rows whose IjoCd is anything but "0" go into lsNG and are left out of the
                    ' dKm companion lists.
                    If Nz(sdr("IjoCd")) <> "0" Then
                        lsNG.Add(Nz(sdr("RID_U")))
                    End If
                    dg("cJken", r).Value = Nz(sdr("Joken5"))
                    ' The four-character key is taken from characters 9–10 and 15–16 of RID_U.
                    ' Rows sharing it are paired in the duplicate-flag pass.
                    dg("cJOR", r).Value = Mid(Nz(sdr("RID_U")), 9, 2) & Mid(Nz(sdr("RID_U")), 15, 2)

                    ' cChg becomes "1" when GetZJc returns a jockey code differing from this
                    ' row's, and "0" when it matches. It stays empty when GetZJc returns nothing,
                    ' and then the Jcc filters hide the row.
                    Dim sJc As String = GetZJc(Nz(sdr("RID_U")), Nz(sdr("kettonum")), 0)
                    If sJc <> "" AndAlso sJc <> Nz(sdr("jockycd")) Then
                        dg("cChg", r).Value = "1"
                    ElseIf sJc <> "" Then
                        dg("cChg", r).Value = "0"
                    End If

                    If Val(Nz(sdr("chaku"))) > 0 Then dg("cChaku", r).Value = Val(Nz(sdr("chaku")))
                    If Val(Nz(sdr("tninki"))) > 0 Then dg("cTNinki", r).Value = Val(Nz(sdr("tninki")))
                    ' Odds are stored in tenths, so a stored 123 displays as "12.3".
                    If Val(Nz(sdr("todds"))) > 0 Then dg("cOz", r).Value = (Val(Nz(sdr("todds"))) / 10).ToString("0.0")
                    If Val(Nz(sdr("tanht"))) > 0 Then dg("cTan", r).Value = Val(Nz(sdr("tanht")))
                    If Val(Nz(sdr("fkht"))) > 0 Then dg("cFk", r).Value = Val(Nz(sdr("fkht")))
                    ' CP and rank are filled only for a positive SS9. Otherwise cRank stays empty
                    ' and reads as 0 in the rank comparisons and cut below.
                    If Val(Nz(sdr("cp"))) > 0 Then
                        dg("cCP", r).Value = Val(Nz(sdr("cp")))
                        dg("cRank", r).Value = Val(Nz(sdr("rank")))
                    End If

                    If SSW.ContainsKey(RID) Then
                        Dim dicW As Dictionary(Of String, String) = SSW(RID)
                        ' UBan must match the two-digit keys built from RID_U, or the index cell
                        ' stays empty. An empty index cell later hides the row.
                        If dicW.ContainsKey(Nz(sdr("UBan"))) Then
                            dg("cS01", r).Value = Val(dicW(Nz(sdr("UBan"))))
                        End If
                    End If

                    If SSNW.ContainsKey(RID) Then
                        Dim dicNW As Dictionary(Of String, String) = SSNW(RID)
                        If dicNW.ContainsKey(Nz(sdr("UBan"))) Then
                            ' Only the second index is scaled by the set's Bai factor before the
                            ' two are summed into cSum.
                            dg("cS02", r).Value = Val(dicNW(Nz(sdr("UBan")))) * yP.Bai
                        End If


                    End If

                    dg("cSum", r).Value = Val(Nz(dg("cS01", r).Value)) + Val(Nz(dg("cS02", r).Value))

                    ' The string key sorts by sum, then by the scaled second index, then by
                    ' condition, pair key and RID_U. For example, cSum 45.5 and cS02 12.3 give
                    ' "0455" then "0123". Lexical order matches numeric order only while each
                    ' value times ten fits in four digits.
                    dg("cSort1", r).Value = (Val(Nz(dg("cSum", r).Value)) * 10).ToString("0000") & (Val(Nz(dg("cS02", r).Value)) * 10).ToString("0000") & Nz(dg("cJken", r).Value) & Nz(dg("cJOR", r).Value) & Nz(dg("cRID_U", r).Value)


                End While
                sdr.Close()

            End Using

            Dim sPnt As Integer = yP.Point
            ' Integer division, so 25 races allow 8 visible picks.
            Dim sjRow As Integer = lsR.Count \ 3 '←130104ver0.94 レース数割る３でキャパオーバー行を求める

            If dg.Rows.Count > 0 Then
                ' Because the rows are in descending sum order, both loops can stop at the first
                ' row below the set's Point.
                dg.Sort(New ColSort(dg.Columns("cSort1"), System.ComponentModel.ListSortDirection.Descending))
                ' Rows not yet flagged are compared with every later qualifying row that shares
                ' their pair key. Each comparison rewrites both flags, so with three or more such
                ' rows the last comparison decides the earlier row's flag.
                For r As Integer = 0 To dg.Rows.Count - 2
                    Dim sum As Double = Val(Nz(dg("cSum", r).Value))
                    If sum < sPnt Then Exit For
                    If Nz(dg("cFlg", r).Value) = "" Then
                        Dim sJOR = Nz(dg("cJOR", r).Value)
                        For r2 As Integer = r + 1 To dg.Rows.Count - 1
                            Dim sum2 As Double = Val(Nz(dg("cSum", r2).Value))
                            If sum2 < sPnt Then Exit For
                            If sJOR = Nz(dg("cJOR", r2).Value) Then
                                Dim sR1 As Integer = Val(Nz(dg("cRank", r).Value))
                                Dim sR2 As Integer = Val(Nz(dg("cRank", r2).Value))
                                ' The row with the smaller cRank number gets "1". On equal ranks
                                ' the later row gets "1".
                                If sR1 < sR2 Then
                                    dg("cFlg", r).Value = "1"
                                    dg("cFlg", r2).Value = "0"
                                Else
                                    dg("cFlg", r).Value = "0"
                                    dg("cFlg", r2).Value = "1"
                                End If
                            End If
                        Next
                    End If
                Next

                Dim r3 As Integer = 0
                Dim wR As Integer = 0

                ' The checks run in order. A missing index, a full quota, a sum below Point, a "1"
                ' flag when duplicates are off, and a rank at or below CpCut plus the cbAN index
                ' each hide the row. wR counts only rows that survive every check, including the
                ' Jcc filter, so at most sjRow rows stay visible per pass.
                For r As Integer = 0 To dg.Rows.Count - 1
                    Dim uRidU As String = Nz(dg("cRID_U", r).Value)
                    If Val(Nz(dg("cS02", r).Value)) = 0 Or Val(Nz(dg("cS01", r).Value)) = 0 Then
                        dg.Rows(r).Visible = False
                    ElseIf wR >= sjRow Then
                        dg.Rows(r).Visible = False
                    ElseIf Val(Nz(dg("cSum", r).Value)) < sPnt Then
                        dg.Rows(r).Visible = False
                    ElseIf Nz(dg("cFlg", r).Value) = "1" And yP.Dup = False Then
                        dg.Rows(r).Visible = False
                    ElseIf Val(Nz(dg("cRank", r).Value)) <= yP.CpCut + cbAN.SelectedIndex Then
                        dg.Rows(r).Visible = False
                    Else
                        ' Jcc 1 keeps only rows whose jockey matches GetZJc's code ("0"). Jcc 2
                        ' keeps only changed jockeys ("1"). Any other nonzero value applies no
                        ' filter.
                        If yP.Jcc <> 0 Then
                            If yP.Jcc = 1 Then
                                If Nz(dg("cChg", r).Value) = "0" Then
                                Else
                                    dg.Rows(r).Visible = False
                                    Continue For
                                End If
                            ElseIf yP.Jcc = 2 Then
                                If Nz(dg("cChg", r).Value) <> "1" Then
                                    dg.Rows(r).Visible = False
                                    Continue For
                                End If
                            End If
                        End If

                        ' These totals grow for every visible pick. The *2 totals and tCnt/fCnt
                        ' below grow only for the first pick of a horse within its pass group.
                        tSum += Val(Nz(dg("cTan", r).Value))
                        fSum += Val(Nz(dg("cFk", r).Value))
                        yCnt += 1

                        r3 += 1
                        wR += 1

                        ' Each dictionary counts how many sets in its group showed the horse. A
                        ' horse picked by sets 1 and 3 ends with dicJiku1 = 2, but it adds to
                        ' yCnt2 only once.
                        Select Case pNum
                            Case 1 To 4
                                If dicJiku1.ContainsKey(uRidU) Then
                                    dicJiku1(uRidU) += 1
                                Else
                                    dicJiku1(uRidU) = 1
                                    yCnt2 += 1
                                    tSum2 += Val(Nz(dg("cTan", r).Value))
                                    fSum2 += Val(Nz(dg("cFk", r).Value))
                                    If Val(Nz(dg("cTan", r).Value)) > 0 Then tCnt2 += 1
                                    If Val(Nz(dg("cFk", r).Value)) > 0 Then fCnt2 += 1
                                    ' tCnt and fCnt are incremented beside tCnt2 and fCnt2 under
                                    ' the same condition.
                                    If Val(Nz(dg("cTan", r).Value)) > 0 Then tCnt += 1
                                    If Val(Nz(dg("cFk", r).Value)) > 0 Then fCnt += 1
                                End If

                            Case 5 To 8
                                If dicJiku2.ContainsKey(uRidU) Then
                                    dicJiku2(uRidU) += 1
                                Else
                                    dicJiku2(uRidU) = 1
                                    yCnt2 += 1
                                    tSum2 += Val(Nz(dg("cTan", r).Value))
                                    fSum2 += Val(Nz(dg("cFk", r).Value))
                                    If Val(Nz(dg("cTan", r).Value)) > 0 Then tCnt2 += 1
                                    If Val(Nz(dg("cFk", r).Value)) > 0 Then fCnt2 += 1
                                    If Val(Nz(dg("cTan", r).Value)) > 0 Then tCnt += 1
                                    If Val(Nz(dg("cFk", r).Value)) > 0 Then fCnt += 1
                                End If

                            Case 9 To 999
                                If dicJiku3.ContainsKey(uRidU) Then
                                    dicJiku3(uRidU) += 1
                                Else
                                    dicJiku3(uRidU) = 1
                                    yCnt2 += 1
                                    tSum2 += Val(Nz(dg("cTan", r).Value))
                                    fSum2 += Val(Nz(dg("cFk", r).Value))
                                    If Val(Nz(dg("cTan", r).Value)) > 0 Then tCnt2 += 1
                                    If Val(Nz(dg("cFk", r).Value)) > 0 Then fCnt2 += 1
                                    If Val(Nz(dg("cTan", r).Value)) > 0 Then tCnt += 1
                                    If Val(Nz(dg("cFk", r).Value)) > 0 Then fCnt += 1
                                End If
                        End Select

                    End If
                Next
            Else
                ' An empty work grid ends all remaining passes after committing this pass's
                ' transaction. dg then stays empty, so dg2 is not rebuilt.
                MsgBox("開催データなし", MsgBoxStyle.Critical, "VERTEX(体験版)")
                aTran.Commit()
                Exit For
            End If
            aTran.Commit()

        Next

        ' dg still holds only the last completed pass's rows. The jiku counts come from the
        ' dictionaries, which span every pass.
        If dg.Rows.Count > 0 Then
            DGClr(dg2)

            ' Sorting by RID_U lists dg2 in race and horse-number order, and all rows hidden by
            ' the passes are shown again.
            dg.Sort(New ColSort(dg.Columns("cRID_U"), System.ComponentModel.ListSortDirection.Ascending))

            Dim tC As Boolean
            Dim tUID As String
            Dim aR As Integer = 0
            For r = 0 To dg.Rows.Count - 1
                dg.Rows(r).Visible = True
                tC = False
                tUID = Nz(dg("cRID_U", r).Value)
                If dicJiku1.ContainsKey(tUID) Then
                    dg("cJk1", r).Value = dicJiku1(tUID)
                    tC = True
                End If
                If dicJiku2.ContainsKey(tUID) Then
                    dg("cJk2", r).Value = dicJiku2(tUID)
                    tC = True
                End If
                If dicJiku3.ContainsKey(tUID) Then
                    dg("cJk3", r).Value = dicJiku3(tUID)
                    tC = True
                End If

                ' Only horses picked by at least one set in any group are copied to dg2.
                If tC = True Then
                    dg2.Rows.Add()
                    aR = dg2.Rows.Count - 1
                    dg2("dRID_U", aR).Value = Nz(dg("cRID_U", r).Value)
                    dg2("dJo", aR).Value = Nz(dg("cJo", r).Value)
                    dg2("dRNum", aR).Value = Nz(dg("cRNum", r).Value)
                    dg2("dWBan", aR).Value = Nz(dg("cWBan", r).Value)
                    dg2("dUBan", aR).Value = Nz(dg("cUBan", r).Value)
                    dg2("dBaName", aR).Value = Nz(dg("cBaName", r).Value)
                    dg2("dJcName", aR).Value = Nz(dg("cJockyNm", r).Value)
                    dg2("dJk1", aR).Value = Nz(dg("cJk1", r).Value)
                    dg2("dJk2", aR).Value = Nz(dg("cJk2", r).Value)
                    dg2("dJk3", aR).Value = Nz(dg("cJk3", r).Value)
                    dg2("dNinki", aR).Value = Nz(dg("cTNinki", r).Value)
                    dg2("dOz", aR).Value = Nz(dg("cOz", r).Value)
                    dg2("dCPR", aR).Value = Nz(dg("cRank", r).Value)
                    ' An abnormal code with a name in IjoNm replaces the finishing position.
                    If IjoNm(Nz(dg("cIjoCd", r).Value)) = "" Then
                        dg2("dChaku", aR).Value = Val(Nz(dg("cChaku", r).Value))
                    Else
                        dg2("dChaku", aR).Value = IjoNm(Nz(dg("cIjoCd", r).Value))
                    End If
                    dg2("dTan", aR).Value = Nz(dg("cTan", r).Value)
                    dg2("dFk", aR).Value = Nz(dg("cFk", r).Value)

                    ' The first 16 characters of RID_U identify the race, which GetTTRes receives.
                    Dim tRes As String = GetTTRes(Mid(Nz(dg("cRID_U", r).Value), 1, 16))
                    dg2("dRes", aR).Value = tRes

                    Dim s2 As String = ""

                    ' The companion list holds other horses in the same race whose within-race N5
                    ' rank is 1–11 and which are not in lsNG.
                    For Each s In N5R.Keys
                        If Mid(s, 1, 16) = Mid(tUID, 1, 16) And lsNG.Contains(s) = False Then
                            If N5R(s) >= 1 And N5R(s) <= 11 Then
                                If Mid(s, 17, 2) <> Nz(dg("cUBan", r).Value) Then
                                    s2 &= "," & Mid(s, 17, 2)
                                End If
                            End If
                        End If
                    Next

                    ' Mid from position 2 drops the leading comma, so ",03,07" becomes "03,07".
                    ' The same list goes into all three columns.
                    If s2 <> "" Then
                        dg2("dKm1", aR).Value = Mid(s2, 2)
                        dg2("dKm2", aR).Value = Mid(s2, 2)
                        dg2("dKm3", aR).Value = Mid(s2, 2)
                    End If
                    ' Rows for first, second and third place get light red, blue and green
                    ' backgrounds across every column.
                    Select Case Nz(dg("cChaku", r).Value)
                        Case "1"
                            For i As Integer = 0 To dg2.Columns.Count - 1
                                dg2(i, aR).Style.BackColor = Color.FromArgb(255, 220, 220)
                            Next
                        Case "2"
                            For i As Integer = 0 To dg2.Columns.Count - 1
                                dg2(i, aR).Style.BackColor = Color.FromArgb(220, 220, 255)
                            Next
                        Case "3"
                            For i As Integer = 0 To dg2.Columns.Count - 1
                                dg2(i, aR).Style.BackColor = Color.FromArgb(220, 255, 220)
                            Next
                    End Select

                    ' The bracket colours are applied after the row colouring so they are not
                    ' overwritten.
                    dg2("dWBan", aR).Style.BackColor = wkColorB(Nz(dg("cWBan", r).Value))
                    dg2("dWBan", aR).Style.ForeColor = wkColor(Nz(dg("cWBan", r).Value))

                End If

            Next
        End If

        ' The selection saved before the passes is put back even when the loop ended early on
        ' missing data.
        cb.SelectedIndex = sTm

    End Sub

End Class
