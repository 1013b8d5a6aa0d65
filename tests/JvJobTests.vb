''' <summary>
''' JVGet100's jobs, each run by its command line on records served by the AxJVLink stand-in,
''' then its error paths: no data, a read error and the stop button.
''' </summary>
Public Class JvJobTests

    Private Shared Function Day(n As Integer) As String
        ' The date n days from today, as yyyyMMdd.
        Return Now.AddDays(n).ToString("yyyyMMdd")
    End Function

    Private Shared Function Q(app As AppFolder, sql As String) As String
        Return Convert.ToString(app.Scalar(sql))
    End Function

    ''' <summary>A My.Settings value as Mono saved it in the user.config under HOME.</summary>
    Private Shared Function Setting(app As AppFolder, name As String) As String
        Dim f As String = Directory.GetFiles(Path.Combine(app.Home, ".local", "share"), "user.config", SearchOption.AllDirectories)(0)
        ' Reads the first user.config found and captures the value element after the named
        ' setting. The result is an empty string when no setting matches.
        Return Regex.Match(File.ReadAllText(f), "name=""" & name & """[^>]*>\s*<value>([^<]*)<").Groups(1).Value.Trim
    End Function

    ''' <summary>A value under HKCU\Software\BrameTec\JVGET100\DBInfo as Mono keeps it.</summary>
    Private Shared Function DbInfo(app As AppFolder, name As String) As String
        ' Mono keeps each registry key as a folder with a lowercase name and stores its values in
        ' values.xml.
        Dim f As String = Path.Combine(app.Home, ".mono", "registry", "CurrentUser", "software", "brametec", "jvget100", "dbinfo", "values.xml")
        Return Regex.Match(File.ReadAllText(f), "name=""" & name & """\s*type=""string"">([^<]*)<").Groups(1).Value
    End Function

    <Fact>
    Public Sub InitialLoadsCalendarRacesFromTheDateMastersAndRecentRaceChanges()
        Dim app As New AppFolder, jv As New JvRecords(app)
        ' d is two days ago, and rid is its race 1 at JoCd 05.
        Dim d As String = Day(-2), rid As String = d & "05010101"
        jv.Put("YSCH/" & Day(-30) & "000000.txt", JvRecords.YS(Day(3), "06"))
        ' This race file is stamped 20 days ago, before the INITIAL start date of Day(-3), so
        ' race_o must not get it.
        jv.Put("RACE/" & Day(-20) & "120000.txt", JvRecords.RA(Day(-20) & "05010101", "7", "前"))
        jv.Put("RACE/" & d & "120000.txt", JvRecords.RA(rid, "2", "東京特別"), JvRecords.SE(rid, "01", "2", "01001", "570"), JvRecords.SE(rid, "02", "2", "01005", "550", , ""), JvRecords.HR(rid, "01", "350"))
        jv.Put("DIFF/" & d & "130000.txt", JvRecords.UM("2020100001", "テストホース"))
        jv.Put("BLOD/" & d & "130000.txt", JvRecords.HN("11000001", "2020100001", "テストホース"))
        ' This change record for runner 01 replaces the jockey and weight of the earlier SE
        ' record.
        jv.Put("0B12/" & rid & ".txt", JvRecords.SE(rid, "01", "2", "01002", "560"))

        Assert.Equal(0, app.Run("JVGet100.exe", "INITIAL," & Day(-3)))

        Assert.Equal("1", Q(app, "select kbn from kaisai where kaisaidt='" & Day(3) & "' and jocd='06'"))
        ' group_concat shows a single row, proving the race from 20 days back was skipped.
        Assert.Equal("東京特別 " & Now.AddDays(-2).ToString("yyyy/MM/dd") & " 15:30:00", Q(app, "select group_concat(racename||' '||hasso) from race_o"))
        Assert.Equal("01002 560", Q(app, "select jockycd||' '||kinryo from race_all where rid_u='" & rid & "01'"))
        Assert.Equal("350", Q(app, "select tanht from tanres where rid='" & rid & "'"))
        ' A runner without an apprentice code is stored with no allowance.
        Assert.Equal("01005 null", Q(app, "select jockycd||' '||ifnull(genryo,'null') from race_all where rid_u='" & rid & "02'"))
        Assert.Equal("テストホース テストホース", Q(app, "select h.baname||' '||b.baname from horse h, blood b"))
        ' Last_RACE takes the stamp of the newest RACE file, and Last_Mast that of the newest
        ' DIFF/BLOD file.
        Assert.Equal(d & "120000", Setting(app, "Last_RACE"))
        Assert.Equal(d & "130000", Setting(app, "Last_Mast"))
        Assert.Contains("更新データ取得完了", app.ReadLog("JVGET100"))
    End Sub

    <Fact>
    Public Sub NextJvReadsOnlyWhatIsNewerThanLastRaceAndKeepsItWhenNothingIs()
        Dim app As New AppFolder, jv As New JvRecords(app)
        jv.Put("RACE/" & Day(-10) & "120000.txt", JvRecords.RA(Day(-10) & "06010101", "7", "前"))
        jv.Put("DIFF/" & Day(-10) & "130000.txt", JvRecords.UM("2020100001", "テストホース"))
        Assert.Equal(0, app.Run("JVGet100.exe", "GET:NEXTJV"))
        Assert.Equal("1", Q(app, "select count(*) from horse"))
        ' After the first run Last_RACE holds the later DIFF stamp, 130000, rather than the RACE
        ' one.
        Assert.Equal(Day(-10) & "130000", Setting(app, "Last_RACE"))

        ' Emptying race_o lets the next assertion show that only the newer race was read.
        app.Exec("dbRA", "delete from race_o")
        jv.Put("RACE/" & Day(-1) & "120000.txt", JvRecords.RA(Day(-1) & "06010102", "7", "次"))
        Assert.Equal(0, app.Run("JVGet100.exe", "GET:NEXTJV"))
        Assert.Equal(Day(-1) & "06010102", Q(app, "select group_concat(rid) from race_o"))
        Assert.Equal(Day(-1) & "120000", Setting(app, "Last_RACE"))

        ' With nothing newer than Last_RACE, the third run leaves it unchanged.
        Assert.Equal(0, app.Run("JVGet100.exe", "GET:NEXTJV"))
        Assert.Equal(Day(-1) & "120000", Setting(app, "Last_RACE"))
    End Sub

    <Fact>
    Public Sub KaisaiLoadsTheCalendarAndMovesLastKaisaiOnlyWhenItRead()
        Dim app As New AppFolder, jv As New JvRecords(app)
        ' The stored row for Day(5) at 07 is reported again with kbn "0". The assertions show it
        ' is then removed, while Day(4) at 05 is added.
        app.Exec("dbKaisai", "insert into kaisai values('" & Day(5) & "','07','1')")
        jv.Put("YSCH/" & Day(0) & "000000.txt", JvRecords.YS(Day(4), "05"), JvRecords.YS(Day(5), "07", "0"))
        Assert.Equal(0, app.Run("JVGet100.exe", "GET:KAISAI"))
        Assert.Equal(Day(4) & "05", Q(app, "select group_concat(kaisaidt||jocd) from kaisai"))
        Assert.Equal(Now.ToString("yyyy/MM/dd"), Setting(app, "Last_Kaisai"))

        ' Nothing newer than today: the box tells of no data and the calendar stays.
        Assert.Equal(0, app.Run("JVGet100.exe", "GET:KAISAI", 60, "^JVGET100"))
        Assert.Contains("E:該当データなし", app.ReadLog("JVGET100"))
        Assert.Equal(Day(4) & "05", Q(app, "select group_concat(kaisaidt||jocd) from kaisai"))
    End Sub

    <Fact>
    Public Sub RtForOneRaceStoresOddsResultsWeightsAndChanges()
        Dim app As New AppFolder, jv As New JvRecords(app)
        Dim d As String = Day(0), rid As String = d & "05010111", other As String = d & "05010112"
        ' Both races start with ijocd 2. Only rid's RA record later sets it to 7, and other stays
        ' as it was.
        app.Exec("dbRA", "insert into race_o(rid,jocd,ijocd) values('" & rid & "','05','2'),('" & other & "','05','2')")
        app.Exec("dbSE", "insert into race_all(rid_u,rid,jockycd,kinryo,ijocd) values('" & rid & "01','" & rid & "','01001',570,'0'),('" & rid & "02','" & rid & "','01002',570,'0'),('" & rid & "03','" & rid & "','01003',570,'0')")
        ' The zero-padded odds 0035, 0012 and 0018 are stored as 35, 12 and 18.
        jv.Put("0B31/" & rid & ".txt", JvRecords.O1(rid, "01", "0035", "0012", "0018"))
        ' Runner 03's SE record has an empty last argument. Its jockey and weight are still
        ' updated, to 01007 and 560.
        jv.Put("0B12/" & rid & ".txt", JvRecords.RA(rid, "7", "東京特別"), JvRecords.SE(rid, "01", "7", "01001", "570", "01"), JvRecords.SE(rid, "03", "7", "01007", "560", "03", ""), JvRecords.HR(rid, "01", "350"))
        ' The weight change "+004" is stored as 4 beside the weight 480.
        jv.Put("0B11/" & rid & ".txt", JvRecords.WH(rid, "01", "480", "+004"))
        ' The day's change file moves runner 02 to jockey 01003 at 550, marks it with ijocd 1 and
        ' sets the post time to 15:45.
        jv.Put("0B14/" & d & ".txt", JvRecords.JC(rid, "02", "550", "01003"), JvRecords.AV(rid, "02"), JvRecords.TC(rid, "1545"))

        Assert.Equal(0, app.Run("JVGet100.exe", "RT," & rid))

        Assert.Equal("35 12 18", Q(app, "select todds||' '||fodds1||' '||fodds2 from tfodds where rid_u='" & rid & "01'"))
        Assert.Equal("35 1 480 4", Q(app, "select todds||' '||nyuchaku||' '||weight||' '||pm_weight from race_all where rid_u='" & rid & "01'"))
        Assert.Equal("350", Q(app, "select tanht from tanres where rid_u='" & rid & "01'"))
        Assert.Equal(rid & "7 " & other & "2", Q(app, "select group_concat(rid||ijocd,' ') from (select * from race_o order by rid)"))
        Assert.Equal("01003 550 1", Q(app, "select jockycd||' '||kinryo||' '||ijocd from race_all where rid_u='" & rid & "02'"))
        Assert.Equal("01007 560", Q(app, "select jockycd||' '||kinryo from race_all where rid_u='" & rid & "03'"))
        Assert.Equal(Now.ToString("yyyy/MM/dd") & " 15:45:00", Q(app, "select hasso from race_o where rid='" & rid & "'"))
    End Sub

    <Fact>
    Public Sub RtForADayReadsEveryRaceOfItAndOtherKeysGoToResultsAlone()
        Dim app As New AppFolder, jv As New JvRecords(app)
        Dim d As String = Day(1)
        ' Two races exist for the day. A key ending in "*" must read the odds files of every one
        ' of them.
        app.Exec("dbRA", "insert into race_o(rid,jocd,ijocd) values('" & d & "05010101','05','2'),('" & d & "05010102','05','2')")
        app.Exec("dbSE", "insert into race_all(rid_u,rid,jockycd) values('" & d & "0501010101','" & d & "05010101','01001')")
        jv.Put("0B31/" & d & "05010101.txt", JvRecords.O1(d & "05010101", "01", "0035", "0012", "0018"))
        jv.Put("0B31/" & d & "05010102.txt", JvRecords.O1(d & "05010102", "03", "0101", "0020", "0030"))
        Assert.Equal(0, app.Run("JVGet100.exe", "RT," & d & "*"))
        ' Rows are ordered by rid_u, so the two runners' odds come back as race 1 runner 01, then
        ' race 2 runner 03.
        Assert.Equal(d & "0501010101," & d & "0501010203", Q(app, "select group_concat(rid_u) from (select rid_u from tfodds order by rid_u)"))

        ' K1 is neither a race id nor a day. This run must still apply the SE record, replacing
        ' the jockey with 01009.
        jv.Put("0B12/K1.txt", JvRecords.SE(d & "05010101", "01", "7", "01009", "540", "01"))
        Assert.Equal(0, app.Run("JVGet100.exe", "RT,k1"))
        Assert.Equal("01009", Q(app, "select jockycd from race_all"))
    End Sub

    <Fact>
    Public Sub PrepatReadsTheDaysChangesAlone()
        Dim app As New AppFolder, jv As New JvRecords(app)
        Dim rid As String = Day(1) & "06010105"
        ' The post time starts as 'x', so the change must overwrite it.
        app.Exec("dbRA", "insert into race_o(rid,jocd,hasso) values('" & rid & "','06','x')")
        jv.Put("0B14/" & Day(1) & ".txt", JvRecords.TC(rid, "1610"))
        jv.Put("0B31/" & rid & ".txt", JvRecords.O1(rid, "01", "0035", "0012", "0018"))
        Assert.Equal(0, app.Run("JVGet100.exe", "PREPAT," & Day(1)))
        Assert.Equal(Now.AddDays(1).ToString("yyyy/MM/dd") & " 16:10:00", Q(app, "select hasso from race_o"))
        ' PREPAT takes the time change but leaves the odds file unread.
        Assert.Equal("0", Q(app, "select count(*) from tfodds"))
    End Sub

    <Fact>
    Public Sub DbInfoRecordsTheFolderAndRaceDatesWithoutAWindow()
        Dim app As New AppFolder
        ' RAMin and RAMax must come from the date part of these ids: 20251201 and 20260314.
        app.Exec("dbRA", "insert into race_o(rid) values('2026010505010101'),('2025120106010101'),('2026031408010112')")
        Assert.Equal(0, app.Run("JVGet100.exe", "GET:DBINFO", 30))
        ' The stored path joins the folder and DB with a backslash.
        Assert.Equal(app.Dir & "\DB", DbInfo(app, "DBPath"))
        Assert.Equal("20251201", DbInfo(app, "RAMin"))
        Assert.Equal("20260314", DbInfo(app, "RAMax"))
        ' No start-up line in the log shows this job opened no window.
        Assert.DoesNotContain("システム起動", app.ReadLog("JVGET100"))
    End Sub

    <Fact>
    Public Sub AReadErrorLeavesLastKaisaiAndIsShownInABox()
        Dim app As New AppFolder, jv As New JvRecords(app)
        jv.Put("YSCH/" & Day(-1) & "000000.txt", JvRecords.YS(Day(4), "05"))
        ' A newer calendar file that is a link to a missing path makes the read fail with -402.
        AppFolder.Tool("ln", "-s /nonexistent """ & Path.Combine(jv.Root, "YSCH", Day(0) & "000000.txt") & """")
        Assert.Equal(0, app.Run("JVGet100.exe", "GET:KAISAI", 60, "^JVGET100"))
        Dim log As String = app.ReadLog("JVGET100")
        Assert.Contains("開催カレンダー取得失敗 データ更新エラー -402", log)
        Assert.Contains("E:データ更新エラー -402", log)
        ' Since the read failed, Last_Kaisai keeps 2016/08/22 and is not moved to today.
        Assert.Equal("2016/08/22", Setting(app, "Last_Kaisai"))
    End Sub

    <Fact>
    Public Sub TheStopButtonEndsARunningRead()
        Dim app As New AppFolder, jv As New JvRecords(app)
        Dim recs As New List(Of String)
        ' 10,000 horse records make the read long enough to be stopped partway.
        For i As Integer = 1 To 10000
            recs.Add(JvRecords.UM((2020000000 + i).ToString, "馬"))
        Next
        jv.Put("DIFF/" & Day(-1) & "000000.txt", recs.ToArray)
        Dim p As System.Diagnostics.Process = app.Start("JVGet100.exe", "GET:NEXTJV")
        Try
            Assert.True(AppFolder.WaitWindow(p, "^JV", 60), "no window")
            ' The pause lets the read get under way before the click.
            Threading.Thread.Sleep(1500)
            ' The id of the first window whose title matches ^JV.
            Dim w As String = AppFolder.Tool("xdotool", "search --name ^JV").Split(ControlChars.Lf)(0)
            ' 中止 (Button3) sits at the window's top right.
            AppFolder.Tool("xdotool", "mousemove --window " & w & " 300 20 click 1")
            Assert.True(p.WaitForExit(30000), "did not stop")
            Assert.Contains("更新データ取得中止", app.ReadLog("JVGET100"))
            ' Some horses were stored but not all 10,000, so the read ended partway.
            Assert.InRange(CInt(Q(app, "select count(*) from horse")), 1, 9999)
        Finally
            ' Killing the process in Finally ends it even when an assertion fails.
            AppFolder.Kill(p)
        End Try
    End Sub

End Class
