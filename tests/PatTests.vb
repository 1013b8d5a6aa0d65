''' <summary>PAT: the bet file of focus 3 to 6 for a day whose picks the test reads, handed to IPAT_LIB.</summary>
Public Class PatTests
    ''' <summary>
    ''' Race date of the test day; it is also the name of the bet file DL/KM/&lt;date&gt;.csv that
    ''' PAT writes.
    ''' </summary>
    Const D2 As String = "20251228"

    ''' <summary>The picks of focus 3 to 6: each runner id once, in the order PAT meets them.</summary>
    Private Shared Function PicksOf(app As AppFolder) As List(Of String)
        Dim steps As New List(Of String)
        ' Each focus level from 3 to 6 is selected in turn, shown with butDeba and its grid
        ' dumped, so the output holds one grid dump per level.
        For r As Integer = 3 To 6
            steps.AddRange({"select FrmMain.cbAN " & r, "click FrmMain.butDeba", "dump FrmMain.dg2"})
        Next
        steps.Add("close FrmMain")
        Dim res As New List(Of String)
        ' Only the dumped grid rows are kept; after the first two "|" fields, each field is a
        ' name=value pair.
        For Each l In app.Drive(steps.ToArray).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(x) x.StartsWith("FrmMain.dg2|v|"))
            Dim f = l.Split("|"c).Skip(2).ToDictionary(Function(x) x.Split("="c)(0), Function(x) x.Split("="c)(1))
            ' A runner counts as a pick when any of dJk1 to dJk3 is positive (Val of a blank is 0)
            ' and it is not marked 取消. Repeats across levels are skipped, so the list keeps
            ' first-seen order.
            If (Val(f("dJk1")) > 0 OrElse Val(f("dJk2")) > 0 OrElse Val(f("dJk3")) > 0) AndAlso f("dChaku") <> "取消" AndAlso Not res.Contains(f("dRID_U")) Then res.Add(f("dRID_U"))
        Next
        Return res
    End Function

    <Fact>
    Public Sub PatWritesTheBetsOfFocus3To6AndHandsTheFileToIpat()
        Using app As New AppFolder
            JobTests.RaceDay(app, app.Ftp(), D2, True)
            File.WriteAllText(Path.Combine(app.Dir, "admin.txt"), "")
            Dim chosen As List(Of String) = PicksOf(app)
            Assert.NotEmpty(chosen)

            ' Fills the account, sets a 200 win stake and a 100 umafuku stake, confirms through
            ' the boxes, then reopens PAT to dump the password field.
            Dim o As String = app.Drive("click FrmMain.butDeba", "click FrmMain.butPat", "set FrmPAT.txINET INET01", "set FrmPAT.txKANYU K01", "set FrmPAT.TxPSW 1234", "set FrmPAT.TxPARS 5678",
                                        "set FrmPAT.txTan 200", "set FrmPAT.TxUT 100", "click FrmPAT.Button1", "box OK", "click FrmPAT.butGO", "box Yes", "box OK",
                                        "click FrmMain.butPat", "dump FrmPAT.TxPSW", "close FrmPAT", "close FrmMain")

            Dim bets() As String = File.ReadAllLines(Path.Combine(app.Dir, "DL", "KM", D2 & ".csv"), Text.Encoding.GetEncoding("shift_jis"))
            Dim tan = bets.Where(Function(b) b.Contains(",TAN,")).ToArray
            ' Each pick id is race id plus horse number, so characters 8–9 give the venue, 14–15
            ' the race and 16–17 the horse. For example, "2025122806050912" followed by "03" gives
            ' "20251228,06,12,TAN,NORMAL,200,03".
            Assert.Equal(chosen.Select(Function(p) D2 & "," & p.Substring(8, 2) & "," & p.Substring(14, 2) & ",TAN,NORMAL,200," & p.Substring(16, 2)), tan)
            ' Each pick wheels to the other runners of its race (runner 4 of race 12 is scratched).
            Dim wheel = bets.Where(Function(b) b.Contains(",UMAFUKU,WHEEL,100,")).ToArray
            Assert.Equal(tan.Length, wheel.Length)
            Dim partners As Integer = 0
            For i As Integer = 0 To wheel.Length - 1
                ' Field 6 holds "axis-partners", with the partners as two-digit numbers run
                ' together.
                Dim w() As String = wheel(i).Split(","c)(6).Split("-"c)
                Assert.Equal(tan(i).Split(","c)(6), w(0))
                Assert.DoesNotContain(w(0), Enumerable.Range(0, w(1).Length \ 2).Select(Function(k) w(1).Substring(2 * k, 2)))
                ' Partner count feeds the expected total: with two picks of 15 and 14 partners it
                ' is 200·2 + 100·29 = 3300.
                partners += w(1).Length \ 2
            Next
            Dim boxes = o.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("box")).ToArray
            Assert.Equal({"box VERTEX: OK", "box VERTEX(体験版): 合計" & (200 * tan.Length + 100 * partners) & " OK?", "box VERTEX: 完了しました。"}, boxes)
            ' The stand-in logged the file it was handed.
            Dim ipat As String = File.ReadAllText(Path.Combine(app.Dir, "ipat.log"), Text.Encoding.GetEncoding("shift_jis"))
            Assert.Contains(tan(0), ipat)
            Assert.Contains(" INET01" & vbLf, ipat)
            ' The account is kept encrypted in the user settings and shown again in the dialog.
            Dim uc As String = File.ReadAllText(Directory.GetFiles(Path.Combine(app.Home, ".local", "share"), "user.config", SearchOption.AllDirectories)(0))
            For Each v In {"INET01", "K01", "1234", "5678"}
                ' None of the four account values may appear as the plain text of an XML element.
                Assert.DoesNotContain(">" & v & "<", uc)
            Next
            Assert.Contains("FrmPAT.TxPSW=1234", o)
        End Using
    End Sub

    <Fact>
    Public Sub PatWithoutTheAccountSetShowsTheLibrarysError()
        Using app As New AppFolder
            JobTests.RaceDay(app, app.Ftp(), D2, True)
            File.WriteAllText(Path.Combine(app.Dir, "admin.txt"), "")
            ' No account fields are set, so butGO goes straight to the confirmation.
            Dim o As String = app.Drive("click FrmMain.butDeba", "click FrmMain.butPat", "click FrmPAT.butGO", "box Yes", "box OK", "close FrmMain")
            Assert.Contains("box VERTEX: IPAT_LIB：IPAT認証エラー", o)
            Assert.True(File.Exists(Path.Combine(app.Dir, "DL", "KM", D2 & ".csv")))
            Assert.False(File.Exists(Path.Combine(app.Dir, "ipat.log")))
        End Using
    End Sub
End Class
