''' <summary>
''' Shows the entry table for one race, chosen from the row oRow of OFm.dg2, which the caller sets
''' along with oAN before showing the form. The load handler takes the race key and the focus label.
''' The Shown handler then calls LoadDeba, which reads the race header and the entries from the
''' SQLite connection aDB. It fills dg and adds each entry's marks and N-values from OFm.dg2 and
''' OFm's dictionaries. SortCompare makes every column sort by number.
''' </summary>
Public Class FrmDeba
    Public oRow As Integer
    Public oAN As Integer
    Dim cRID As String
    Dim anno As String

    Private Sub FrmDeba_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Only the first 16 characters of the selected row's dRID_U are kept as the race key. The
        ' entry query matches every rid_u that starts with them.
        cRID = Mid(Nz(OFm.dg2("dRID_U", oRow).Value), 1, 16)
        ' Positive offsets get an explicit sign: 3 gives "+3", while -2 and 0 print as "-2" and
        ' "0".
        If oAN > 0 Then
            anno = "+" + oAN.ToString
        Else
            anno = oAN.ToString
        End If
        Me.Tag = cRID
    End Sub

    Private Sub FrmDeba_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Runs after the form is visible, so the window appears before the queries fill it.
        LoadDeba()
    End Sub

    Private Sub LoadDeba()
        Using cm As New SQLite.SQLiteCommand(aDB)
            'レース情報
            cm.CommandText = "select rid,jocd,racenum,hasso,sd,kyori from race_o where rid=@rid"
            cm.Parameters.AddWithValue("@rid", cRID)
            Dim dr As SQLite.SQLiteDataReader = cm.ExecuteReader
            Dim cNm As String
            Dim icGr, acGr, cGr, hGr, i As Integer
            ' If no race_o row matches, the label and the window title keep their designer values.
            If dr.HasRows Then
                dr.Read()
                cNm = JoNm(Nz(dr("jocd"))) & Nz(dr("racenum")) & "R " & sdNm(Nz(dr("sd"))) & Nz(dr("kyori")) & "m " & CDate(Nz(dr("hasso"))).ToString("H:mm") & "発走 [フォーカス " & anno & "]"
                lbRNm.Text = cNm
                Me.Text = CDate(Nz(dr("hasso"))).ToString("yyyy/MM/dd") & " " & JoNm(Nz(dr("jocd"))) & Nz(dr("racenum")) & "R"
            End If
            ' The reader is closed so the same command can run the second query. Clearing the
            ' parameters then drops @rid before @ridu is added.
            dr.Close()

            '出馬表わく
            cm.Parameters.Clear()
            cm.CommandText = "select a.rid_u,a.wban,a.uban,a.chaku,a.tninki,a.todds,a.ijocd,h.baname,j.jockynm from race_all as a left join horse as h on a.kettonum=h.kettonum left join jocky as j on a.jockycd=j.jockycd where a.rid_u glob @ridu order by a.rid_u"
            ' With glob and a trailing *, every rid_u that begins with the 16-character key
            ' matches, so each entry of the race becomes one row, in rid_u order.
            cm.Parameters.AddWithValue("@ridu", cRID & "*")
            dr = cm.ExecuteReader
            ' DGClr is called on dg before any rows are added, so earlier rows don't stay in the
            ' grid when it is filled again.
            DGClr(dg)
            While dr.Read
                dg.Rows.Add()
                i = dg.Rows.Count - 1
                dg("sRID_U", i).Value = Nz(dr("rid_u"))
                dg("sWBan", i).Value = Nz(dr("wban"))
                dg("sUBan", i).Value = Nz(dr("uban"))
                dg("sBaName", i).Value = Nz(dr("baname"))
                dg("sJocky", i).Value = Nz(dr("jockynm"))
                If Val(Nz(dr("tninki"))) > 0 Then dg("sTNinki", i).Value = Nz(dr("tninki"))
                ' The stored odds are tenths, so 123 shows as "12.3". A zero or empty value leaves
                ' the cell blank, as popularity does above.
                If Val(Nz(dr("todds"))) > 0 Then dg("sOz", i).Value = Val(Nz(dr("todds")) / 10).ToString("0.0")

                ' An ijocd with a name takes precedence, so that entry shows the name instead of a
                ' position and gets no colour.
                If IjoNm(Nz(dr("ijocd"))) <> "" Then
                    dg("sChaku", i).Value = IjoNm(Nz(dr("ijocd")))
                ElseIf Val(Nz(dr("chaku"))) > 0 Then
                    dg("sChaku", i).Value = Nz(dr("chaku"))
                    ' First place shades the whole row pink. Second and third both use the same
                    ' light blue.
                    Select Case Val(Nz(dr("chaku")))
                        Case 1
                            For icGr = 0 To dg.Columns.Count - 1
                                dg(icGr, i).Style.BackColor = Color.FromArgb(255, 220, 220)
                            Next
                        Case 2
                            For acGr = 0 To dg.Columns.Count - 1
                                dg(acGr, i).Style.BackColor = Color.FromArgb(220, 220, 255)
                            Next
                        Case 3
                            For cGr = 0 To dg.Columns.Count - 1
                                dg(cGr, i).Style.BackColor = Color.FromArgb(220, 220, 255)
                            Next
                    End Select
                End If

                ' This scans every row of OFm.dg2. The marks are copied only from the row whose
                ' dRID_U equals this entry's rid_u. The dictionary lookups below don't depend on
                ' hGr, so each pass writes the same values.
                For hGr = 0 To OFm.dg2.Rows.Count - 1
                    If Nz(OFm.dg2("dRID_U", hGr).Value) = Nz(dr("rid_u")) Then
                        '予想
                        If Nz(OFm.dg2("dJk1", hGr).Value) <> "" Then dg("sMk1", i).Value = Val(Nz(OFm.dg2("dJk1", hGr).Value))
                        If Nz(OFm.dg2("dJk2", hGr).Value) <> "" Then dg("sMk2", i).Value = Val(Nz(OFm.dg2("dJk2", hGr).Value))
                        If Nz(OFm.dg2("dJk3", hGr).Value) <> "" Then dg("sMk3", i).Value = Val(Nz(OFm.dg2("dJk3", hGr).Value))
                    End If
                    If OFm.N4.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N4(Nz(dr("rid_u"))) > 0 Then
                        dg("sN4", i).Value = OFm.N4(Nz(dr("rid_u")))
                    End If
                    If OFm.N4R.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N4R(Nz(dr("rid_u"))) > 0 Then
                        dg("sN4R", i).Value = OFm.N4R(Nz(dr("rid_u")))
                    End If
                    ' N5 is shown divided by 4: 10 becomes "2.5". Like the other values, it
                    ' appears only when it is positive.
                    If OFm.N5.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N5(Nz(dr("rid_u"))) / 4 > 0 Then
                        dg("sN5", i).Value = (OFm.N5(Nz(dr("rid_u"))) / 4).ToString("0.0")
                    End If
                    If OFm.N5R.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N5R(Nz(dr("rid_u"))) > 0 Then
                        dg("sN5R", i).Value = OFm.N5R(Nz(dr("rid_u")))
                    End If

                    If OFm.N1.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N1(Nz(dr("rid_u"))) > 0 Then
                        dg("sN1", i).Value = OFm.N1(Nz(dr("rid_u"))).ToString("0")
                    End If
                    If OFm.N1R.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N1R(Nz(dr("rid_u"))) > 0 Then
                        dg("sN1R", i).Value = OFm.N1R(Nz(dr("rid_u")))
                    End If
                    If OFm.N2.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N2(Nz(dr("rid_u"))) > 0 Then
                        dg("sN2", i).Value = OFm.N2(Nz(dr("rid_u"))).ToString("0")
                    End If
                    If OFm.N2R.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N2R(Nz(dr("rid_u"))) > 0 Then
                        dg("sN2R", i).Value = OFm.N2R(Nz(dr("rid_u")))
                    End If
                    If OFm.N3.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N3(Nz(dr("rid_u"))) > 0 Then
                        dg("sN3", i).Value = OFm.N3(Nz(dr("rid_u"))).ToString("0")
                    End If
                    If OFm.N3R.ContainsKey(Nz(dr("rid_u"))) AndAlso OFm.N3R(Nz(dr("rid_u"))) > 0 Then
                        dg("sN3R", i).Value = OFm.N3R(Nz(dr("rid_u")))
                    End If

                Next
            End While
            dr.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the default text sort with a numeric one for every column. Empty cells count as 0.
    ''' </summary>
    Private Sub dg_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles dg.SortCompare
        Dim s1, s2 As String

        If e.CellValue1 Is Nothing Then
            s1 = ""
        Else
            s1 = e.CellValue1.ToString
        End If

        If e.CellValue2 Is Nothing Then
            s2 = ""
        Else
            s2 = e.CellValue2.ToString
        End If

        ' Val reads the leading number, so "12.3" vs "9" gives Sign(3.3) = 1. Text without a
        ' leading number counts as 0.
        e.SortResult = Math.Sign(Val(s1) - Val(s2))
        e.Handled = True
    End Sub

End Class
