''' <summary>VERTEX's jobs on a race day that the test writes: twelve races of four runners.</summary>
Public Class JobTests
    ''' <summary>
    ''' D2 is the day after D1. The race-day list runs newest first, so D2 is at index 0 of cbDt and
    ''' is the day loaded unless the test selects index 1.
    ''' </summary>
    Const D1 As String = "20251227", D2 As String = "20251228"

    ''' <summary>
    ''' Writes the races of day dt into the databases and its index files (.dss, .ds2) into the
    ''' server's folder. Runner h of race r is the same horse every day; on the second day the
    ''' jockeys of odd races change. Runner 1 wins each race, runner 4 of race 12 is scratched.
    ''' </summary>
    Public Shared Sub RaceDay(app As AppFolder, ftp As String, dt As String, Optional second As Boolean = False)
        Dim ra, se, ms, hr As New Text.StringBuilder
        ' Header of the tab-separated .dss index file. Each runner adds one line in this column
        ' order, keyed by its RID_U.
        Dim dss As New Text.StringBuilder("RID_U" & vbTab & "N1" & vbTab & "N1R" & vbTab & "N2" & vbTab & "N2R" & vbTab & "N3" & vbTab & "N3R" & vbTab & "SS9" & vbTab & "SS9R" & vbTab & "SS10" & vbTab & "SS11" & vbLf)
        Dim ds2 As New Text.StringBuilder
        For r As Integer = 1 To 12
            ' Races 1 to 6 use JoCd "05" and races 7 to 12 use "06". The race id is the date, the
            ' JoCd, "0101" and the two-digit race number, so race 12 of D2 is 2025122806010112.
            Dim jo As String = If(r <= 6, "05", "06"), rid As String = dt & jo & "0101" & r.ToString("00")
            ' The post time is hour 9 + r, so race 6 starts at 15:00, as the race card test
            ' expects. SD is 2 for odd races and 1 for even ones.
            ra.AppendFormat("insert into race_o(RID,RDate,JoCd,RaceNum,Joken5,Kyori,Hasso,SD) values('{0}','{1}','{2}',{3},'703',1600,'{4} {5}:00:00','{6}');", rid, dt, jo, r, DateTime.ParseExact(dt, "yyyyMMdd", Nothing).ToString("yyyy/MM/dd"), 9 + r, 1 + r Mod 2)
            ds2.Append(rid & vbLf)
            For h As Integer = 1 To 4
                ' For race 12, runner 2: ket is 20201202, shown as ホース1202. The jockey code is
                ' "00" (or "01" on the second day's odd races), then the race number, then the
                ' runner, giving 00122. Race 6, runner 2 gives 00062 on either day.
                Dim ru As String = rid & h.ToString("00"), ket As String = "2020" & r.ToString("00") & h.ToString("00"), jc As String = If(second AndAlso r Mod 2 = 1, "01", "00") & r.ToString("00") & h
                ' TNinki reuses argument 5, so each runner's popularity equals its number. TOdds
                ' is 20*h, so runner 2 stores 40 and is shown as 4.0. Runner 4 of race 12 gets
                ' IjoCd "1" and Chaku 0, which marks it as scratched.
                se.AppendFormat("insert into race_all(RID_U,RID,RDate,JoCd,RaceNum,WBan,UBan,KettoNum,JockyCd,IjoCd,Chaku,TNinki,TOdds) values('{0}','{1}','{2}','{3}',{4},'{5}','{6}','{7}','{8}','{9}',{10},{5},{11});", ru, rid, dt, jo, r, h, h.ToString("00"), ket, jc, If(r = 12 AndAlso h = 4, "1", "0"), If(r = 12 AndAlso h = 4, 0, h), 20 * h)
                ' The same horse and jockey codes recur on each day, so "insert or replace" keeps
                ' the second RaceDay call from failing on duplicates.
                ms.AppendFormat("insert or replace into horse(KettoNum,BaName) values('{0}','ホース{1}');insert or replace into jocky(JockyCd,JockyNm) values('{2}','騎手{2}');", ket, ket.Substring(4), jc)
                ' Only runner 1 gets a win payout (200 + 10r). Runners 1 to 3 get place payouts of
                ' 110, 120 and 130, which is why dFk=120 shows for runner 2.
                If h = 1 Then hr.AppendFormat("insert into tanres(RID_U,TanHt) values('{0}',{1});", ru, 200 + 10 * r)
                If h <= 3 Then hr.AppendFormat("insert into fkres(RID_U,FkHt) values('{0}',{1});", ru, 100 + 10 * h)
                ' Base index value: 91 for race 1, runner 1. Runner 2 of race 6 gets 86, which
                ' becomes N1 86, N2 81 and N3 76 on the race card.
                Dim n As Integer = 100 - 10 * h + r
                ' N1 to N3 are n, n - 5 and n - 10, each ranked h, so runner 1 leads every index.
                ' SS10 for race 6, runner 2 is 66, the value the race card shows as sN4.
                dss.Append(String.Join(vbTab, {ru, n, h, n - 5, h, n - 10, h, 40 - h, 3 + h, 80 - 10 * h + r, 70 - 10 * h + r}) & vbLf)
            Next
        Next
        ' Listing the date in rdate makes it a race day for the start-up list.
        app.Exec("dbKaisai", "insert into rdate values('" & dt & "')")
        app.Exec("dbRA", ra.ToString)
        app.Exec("dbSE", se.ToString)
        app.Exec("dbMaster", ms.ToString)
        app.Exec("dbHr", hr.ToString)
        ' The .dss and .ds2 files go to the server folder, where a load fetches them from.
        File.WriteAllText(Path.Combine(ftp, dt & ".dss"), dss.ToString)
        ' The .ds2 file lists the day's twelve race ids, one per line.
        File.WriteAllText(Path.Combine(ftp, dt & ".ds2"), ds2.ToString)
    End Sub

    ''' <summary>The lines of the driver's output that start with prefix.</summary>
    Private Shared Function Lines(o As String, prefix As String) As String()
        ' The driver writes with LF line ends on this platform. Splitting on vbLf and dropping
        ' empty entries therefore gives one entry per output line.
        Return o.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith(prefix)).ToArray
    End Function

    Private Shared Function Csv(app As AppFolder, folder As String, dt As String) As String
        Dim f As String = Path.Combine(app.Dir, folder, dt & ".csv")
        ' Returns Nothing when the file was not written, so tests can assert Null. CRLF is folded
        ' to LF so expected strings can use vbLf.
        Return If(File.Exists(f), File.ReadAllText(f).Replace(vbCrLf, vbLf), Nothing)
    End Function

    <Fact>
    Public Sub StartListsRaceDaysChoosesTomorrowAndRestoresFocusAndSize()
        Using app As New AppFolder
            ' Four days are stored: a week ahead, tomorrow, yesterday and one in 2014. The
            ' expected list leaves 2014 out, puts the rest newest first and selects index 1,
            ' tomorrow.
            For Each d In {Now.AddDays(7), Now.AddDays(1), Now.AddDays(-1), #12/31/2014#}
                app.Exec("dbKaisai", "insert into rdate values('" & d.ToString("yyyyMMdd") & "')")
            Next
            ' cbAN is changed to 3 before the form closes, so the second start can show whether
            ' the choice was saved.
            Dim o As String = app.Drive("dump FrmMain.cbDt", "select FrmMain.cbAN 3", "close FrmMain")
            Assert.Equal("FrmMain.cbDt=1|" & String.Join("|", From d In {7, 1, -1} Select Now.AddDays(d).ToString("yyyy/MM/dd")), Lines(o, "FrmMain.cbDt")(0))
            ' The first run left a user.config under HOME. Setting its size values to 1000 and 700
            ' makes the next start use them.
            Dim uc As String = Directory.GetFiles(app.Home, "user.config", SearchOption.AllDirectories)(0)
            Dim x As XElement = XElement.Load(uc)
            For Each st In x...<setting>.Where(Function(e) e.@name = "fWidth" OrElse e.@name = "fHeight")
                st.<value>.Value = If(st.@name = "fWidth", "1000", "700")
            Next
            x.Save(uc)
            o = app.Drive("dump FrmMain.cbAN", "dump FrmMain", "close FrmMain")
            Assert.StartsWith("FrmMain.cbAN=3|", o)
            Assert.EndsWith("|1000x700", Lines(o, "FrmMain=")(0))
        End Using
    End Sub

    <Fact>
    Public Sub StartOnAnEmptyDatabaseAsksForTheInitialBuild()
        Using app As New AppFolder
            ' On an empty database the box appears before any other step, and cbDt stays empty
            ' with index -1.
            Dim o As String = app.Drive("box OK", "dump FrmMain.cbDt", "close FrmMain")
            Assert.Equal({"box VERTEX(体験版): まず初期構築を行ってください。", "FrmMain.cbDt=-1|", "end"}, o.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
    End Sub

    <Fact>
    Public Sub PredictLoadsTheIndexWritesCsvFilesAndShowsPicksAndRates()
        Using app As New AppFolder
            Dim ftp As String = app.Ftp()
            RaceDay(app, ftp, D1)
            RaceDay(app, ftp, D2, True)
            ' With this focus folder gone, choosing cbAN 6 later must raise exactly one box.
            Directory.Delete(Path.Combine(app.Dir, "回収重視", "+6"))
            ' The four dumps come after the first load, after switching cb, after switching cbAN
            ' to 1, and after switching the day. The last step before the final dump selects D1
            ' without loading it.
            Dim o As String = app.Drive("click FrmMain.butDeba", "dump FrmMain.dg2", "dump FrmMain.lbFKai", "dump FrmMain.lbFTeki",
                                        "select FrmMain.cb 2", "dump FrmMain.dg2", "dump FrmMain.lbTKai", "select FrmMain.cbAN 1", "dump FrmMain.dg2",
                                        "click FrmMain.butDeba", "select FrmMain.cbAN 6", "click FrmMain.butDeba", "box OK", "select FrmMain.cbDt 1", "dump FrmMain.dg2", "close FrmMain")
            ' The index is stored, the N files written, the downloaded files gone.
            Assert.Equal(48L, app.Scalar("select count(*) from ss0 where rid_u glob '" & D2 & "*'"))
            Assert.Equal(D2, app.Scalar("select dt from dtlist"))
            ' D1 was never loaded, so only D2's 48 runners are in the index.
            Assert.Equal(0L, app.Scalar("select count(*) from ss0 where rid_u glob '" & D1 & "*'"))
            Assert.Empty(Directory.GetFiles(Path.Combine(app.Dir, "DL")))
            ' The N1 line for race 1 holds each runner's value and rank in order: 91/1, 81/2, 71/3
            ' and 61/4.
            Assert.StartsWith("2025122805010101,91,1,81,2,71,3,61,4" & vbLf, Csv(app, "N1", "N1_" & D2))
            Assert.StartsWith("2025122805010101,15.3,12.8,10.3,7.8" & vbLf, Csv(app, "N5", "N5_" & D2))
            ' 的中重視 shows the runners that its parameter sets picked, with the race result.
            Dim v = Lines(o, "FrmMain.dg2|").Take(17).Where(Function(l) l.Contains("|v|")).ToArray
            Assert.Equal(6, v.Length)
            Assert.Contains("FrmMain.dg2|v|dRID_U=202512280601011202|dJo=中山|dRNum=12|dWBan=2|dUBan=02|dBaName=ホース1202|dJcName=騎手00122|dJk1=4|dJk2=2|dJk3=5|dMei=出馬表|dKm1=01,03|dKm2=01,03|dKm3=01,03|dNinki=2|dOz=4.0|dChaku=2|dRes=1着:01 2着:02 3着:03|dTan=|dFk=120|dCPR=5", v)
            Assert.Equal({"FrmMain.lbFKai=複回：120.0%", "FrmMain.lbFTeki=複的：100.0%"}, {Lines(o, "FrmMain.lbFKai")(0), Lines(o, "FrmMain.lbFTeki")(0)})
            ' Each focus file holds a line per race: its id and the count of picks of each runner.
            Dim t As String = Csv(app, "的中重視/0", D2)
            ' Twelve race lines, each ending in LF, leave an empty piece after the last, so the
            ' split yields 13.
            Assert.Equal(13, t.Split(vbLf).Length)
            Assert.Contains("2025122806010112,0,4,0,0" & vbLf, t)
            Assert.Contains("2025122806010112,1,2,0,0" & vbLf, Csv(app, "バランス/0", D2))
            Assert.Contains("2025122806010112,1,5,0,0" & vbLf, Csv(app, "回収重視/0", D2))
            ' ロジック 回収重視 shows the picks of dJk3 and their rates.
            Dim rows = Lines(o, "FrmMain.dg2|").Skip(17).Take(17)
            ' Rows 18 to 34 come from the second dump. A row is visible exactly when dJk3 holds a
            ' pick.
            Assert.All(rows, Sub(l) Assert.Equal(l.Contains("|v|"), Not l.Contains("dJk3=|")))
            Assert.Contains("FrmMain.lbTKai=単回：", o)
            Assert.NotEqual("FrmMain.lbTKai=単回：0.0%", Lines(o, "FrmMain.lbTKai")(0))
            ' A new focus or day clears the grids.
            Assert.Equal(2, Lines(o, "FrmMain.dg2 rows=0").Length)
            ' A focus folder that is missing is told of in a box.
            Assert.StartsWith("box VERTEX(体験版): ", Lines(o, "box").Single)
            ' Single also proves the missing folder raised one box in the whole run.
            Assert.Contains("+6", Lines(o, "box").Single)
        End Using
    End Sub

    <Fact>
    Public Sub OutCommandLineWritesTheFilesOfEveryFocusAndCloses()
        Using app As New AppFolder
            RaceDay(app, app.Ftp(), D2, True)
            ' Only D2 is set up. The OUT command must exit with 0 within 60 seconds without any
            ' driver steps.
            Assert.Equal(0, app.Run("VERTEX.exe", "OUT," & D2, 60))
            ' Three logics times seven focus folders gives 21 files, and each must hold one line
            ' for each of the 12 races.
            For Each f In From l In {"的中重視", "バランス", "回収重視"}, n In {"0", "+1", "+2", "+3", "+4", "+5", "+6"} Select l & "/" & n
                Assert.Equal(12, Csv(app, f, D2).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub BatchExportWritesTheTickedFocusesOfTheRangeRefusesBadInputAndStops()
        Using app As New AppFolder
            Dim ftp As String = app.Ftp()
            RaceDay(app, ftp, D1)
            RaceDay(app, ftp, D2, True)
            ' Deleting these two folders should raise the four boxes counted below.
            Directory.Delete(Path.Combine(app.Dir, "的中重視", "+1"))
            Directory.Delete(Path.Combine(app.Dir, "N4"))
            ' Range 0 to 1 runs from D2 back to D1 and is refused. Range 1 to 0 is valid, but row
            ' 0 is unticked, which leaves nothing chosen. Ticking rows 1 and 2 then writes both
            ' days. The final run is stopped with "!", because its own step has not returned yet.
            Dim o As String = app.Drive("click FrmMain.Button1", "select FrmBat.cbDt1 0", "select FrmBat.cbDt2 1", "click FrmBat.butGo", "box OK",
                                        "select FrmBat.cbDt1 1", "select FrmBat.cbDt2 0", "cell FrmBat.dgS Chk 0 False", "click FrmBat.butGo", "box OK",
                                        "cell FrmBat.dgS Chk 1 True", "cell FrmBat.dgS Chk 2 True", "click FrmBat.butGo", "box OK", "box OK", "box OK", "box OK",
                                        "click FrmMain.Button1", "click FrmBat.butGo", "!click FrmMain.butStop", "close FrmMain")
            Dim boxes() As String = Lines(o, "box")
            Assert.Equal({"box VERTEX(体験版): 日付範囲が不正です。", "box VERTEX(体験版): フォーカスを選択してください。"}, boxes.Take(2))
            ' The missing folders, N4 of the index and focus +1, are told of once for each day.
            Assert.Equal(6, boxes.Length)
            ' Each day reports N4 before +1.
            Assert.Equal({"N4", "+1", "N4", "+1"}, From b In boxes.Skip(2) Select If(b.Contains("N4"), "N4", If(b.Contains("+1"), "+1", b)))
            For Each f In {"的中重視", "バランス", "回収重視"}
                Assert.Contains(D1 & "06010112,", Csv(app, f & "/+2", D1))
                Assert.Contains("2025122806010112,", Csv(app, f & "/+2", D2))
                ' Row 0 was unticked before the writing run, so no focus 0 file exists for D2.
                Assert.Null(Csv(app, f & "/0", D2))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub RaceCardShowsTheRaceWithPicksIndicesAndResults()
        Using app As New AppFolder
            Dim ftp As String = app.Ftp()
            RaceDay(app, ftp, D1)
            RaceDay(app, ftp, D2, True)
            ' A content click on the dMei cell of row 5 opens FrmDeba, which the assertions show
            ' is race 6 of D2.
            Dim o As String = app.Drive("click FrmMain.butDeba", "cellclick FrmMain.dg2 dMei 5", "dump FrmDeba", "dump FrmDeba.lbRNm", "dump FrmDeba.dg", "close FrmDeba", "close FrmMain")
            Assert.StartsWith("FrmDeba=2025/12/28 東京6R|", Lines(o, "FrmDeba=")(0))
            Assert.Contains("FrmDeba.lbRNm=東京6R 芝1600m 15:00発走 [フォーカス 0]", o)
            Assert.Equal(4, Lines(o, "FrmDeba.dg|").Length)
            ' These are runner 2 of race 6, traced from RaceDay: index 86/81/76, odds 40 shown as
            ' 4.0, and jockey 00062, unchanged because race 6 is even.
            Assert.Contains("FrmDeba.dg|v|sRID_U=202512280501010602|sWBan=2|sUBan=02|sBaName=ホース0602|sJocky=騎手00062|sTNinki=2|sOz=4.0|sMk1=1|sMk2=|sMk3=1|sN1=86|sN1R=2|sN2=81|sN2R=2|sN3=76|sN3R=2|sN4=66|sN4R=2|sN5=14.0|sN5R=2|sChaku=2", o)
        End Using
    End Sub

    <Fact>
    Public Sub MaintenanceDeletesTheIndexOfTheRangeAndAFailedDownloadLeavesTheGrids()
        Using app As New AppFolder
            Dim ftp As String = app.Ftp()
            RaceDay(app, ftp, D1)
            RaceDay(app, ftp, D2, True)
            app.Drive("click FrmMain.butDeba", "select FrmMain.cbDt 1", "click FrmMain.butDeba", "close FrmMain")
            ' Both days were loaded: 2 × 48 runners.
            Assert.Equal(96L, app.Scalar("select count(*) from ss0"))
            ' Emptying the server folder makes the later load fail to download.
            For Each f In Directory.GetFiles(ftp)
                File.Delete(f)
            Next
            Dim o As String = app.Drive("click FrmMain.butDeba", "click FrmMain.SMenu3", "select FrmMaint.cbDt1 0", "select FrmMaint.cbDt2 1", "click FrmMaint.Button1", "box OK",
                                        "select FrmMaint.cbDt1 1", "select FrmMaint.cbDt2 0", "click FrmMaint.Button1", "box OK", "click FrmMain.butDeba", "dump FrmMain.dg2", "close FrmMain")
            Assert.Equal({"box VERTEX(体験版): 日付範囲が不正です。", "box VERTEX(体験版): メンテナンスが完了しました。"}, Lines(o, "box"))
            ' All three tables are summed, so the range deletion must have emptied every one of
            ' them.
            Assert.Equal(0L, app.Scalar("select (select count(*) from ss0)+(select count(*) from dtlist)+(select count(*) from ridlist)"))
            ' The failed load after maintenance still leaves 17 rows in the grid.
            Assert.Contains("FrmMain.dg2 rows=17", o)
        End Using
    End Sub

    <Fact>
    Public Sub MenusRunJVGet100AndReload()
        Using app As New AppFolder
            RaceDay(app, app.Ftp(), D2, True)
            ' JVLINK_DATA points at an empty folder, so the JVGet100 runs read no records.
            app.Env("JVLINK_DATA") = Path.Combine(app.Root, "jv")
            Directory.CreateDirectory(app.Env("JVLINK_DATA"))
            Dim o As String = app.Drive("click FrmMain.sMenu1", "dump FrmMain.cbDt", "click FrmMain.sMenu2", "set FrmInit.DateTimePicker1 2025/12/01", "click FrmInit.Button1",
                                        "dump FrmMain.cbDt", "click FrmMain.Button3", "dump FrmMain.dg2", "select FrmMain.cbAN 2", "close FrmMain")
            ' JVGet100 ran three times (RT with a day pattern reads no calendar), the days were reloaded once each, the grid after RT.
            Dim runs() As String = app.ReadLog("JVGET100").Split({"JVGET100 システム起動"}, StringSplitOptions.None)
            ' Splitting on the start-up line gives the text before the first start plus one piece
            ' per run, so 4 means three runs.
            Assert.Equal(4, runs.Length)
            Assert.Contains("開催カレンダー取得", runs(1))
            Assert.Contains("更新データ取得完了", runs(2))
            Assert.DoesNotContain("開催カレンダー", runs(3))
            ' Both reloads list only D2, at index 0.
            Assert.Equal({"FrmMain.cbDt=0|2025/12/28", "FrmMain.cbDt=0|2025/12/28"}, Lines(o, "FrmMain.cbDt"))
            Assert.Contains("FrmMain.dg2 rows=11", o)
            ' cbAN index 2, chosen before closing, is saved in user.config.
            Assert.Contains("<value>2</value>", File.ReadAllText(Directory.GetFiles(Path.Combine(app.Home, ".local", "share", "Tests"), "user.config", SearchOption.AllDirectories)(0)))
        End Using
    End Sub
End Class
