Imports JVGET100.mdlCommon
Imports System.Data.SQLite

Public Class FrmMain

    ''' <summary>
    ''' Cancel flag. Button1_Click and Button3_Click set it True; the read and download-wait loops
    ''' check it and leave early. InitDB, GetKaisai and the CHO modes reset it to False when they
    ''' start, so a press from an earlier phase does not abort the next one.
    ''' </summary>
    Private StopF As Boolean
    ''' <summary>
    ''' InitDB clears this at the start, stores the last file timestamp returned by each open call,
    ''' and sets it again from LastFileTimestamp after a successful run.
    ''' </summary>
    Private TmpLastDt As String
    Private cRandom As System.Random = New System.Random
    ''' <summary>
    ''' Keys and values are the same kaisaidt string, so the list works as a sorted set of dates.
    ''' GetBtDate clears it and refills it each time it runs.
    ''' </summary>
    Private slBtDate As SortedList(Of String, String) = New SortedList(Of String, String)
    ''' <summary>
    ''' InitDB sets this to the first eight characters of My.Settings.Last_RACE before it opens any
    ''' stream.
    ''' </summary>
    Private IniDt As String = "00000000"
    Private EndDt As String = ""
    ''' <summary>
    ''' Set True inside InitDB whenever an RA or SE record is processed, and by the Shown handler
    ''' after a ChkRT replay. In GET:NEXTJV mode it decides whether the completion line is logged.
    ''' </summary>
    Private AllF As Boolean = False
    ''' <summary>
    ''' When False, GetRtOdds opens and commits its own transaction around its writes. The RT day
    ''' mode and PREPAT set it to False explicitly before they do any work.
    ''' </summary>
    Private RTMode As Boolean = False
    ''' <summary>
    ''' Starts False for each run of the form; nothing in this class sets it back once it is True.
    ''' </summary>
    Private Kos As Boolean = False
    ''' <summary>
    ''' NaviW's wait loop checks this as an extra way out, so setting it ends a page wait without a
    ''' timeout.
    ''' </summary>
    Private EndF As Boolean = False
    ''' <summary>
    ''' Page-load flag. NaviW sets it False before navigating and WebB_DocumentCompleted sets it
    ''' True; NaviW's loop cannot finish normally until it is True.
    ''' </summary>
    Private NavF As Boolean
    'JV-Link用
    Private DLMax As Integer
    ''' <summary>
    ''' Files still to download, written by the timer tick as DLMax minus the status. 0 means done,
    ''' a negative number is an error status, and -999 is set by the wait loops themselves when
    ''' StopF is raised.
    ''' </summary>
    Private DLSts As Integer
    ''' <summary>
    ''' Counts returns of -3 from JVRead. It is reset only when a session starts, not after a
    ''' successful read, so the limit of 30 waits applies to the whole session rather than to one
    ''' run of waits.
    ''' </summary>
    Private RetCnt As Integer
    ''' <summary>
    ''' Set True in GET:NEXTJV mode before each GetRT replay.
    ''' </summary>
    Private NoMaint As Boolean = False

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The entire job runs inside this handler, so the window is already on screen while status
    ''' text is updated. Each mode block ends with Me.Close and Exit Sub, so at most one mode runs;
    ''' a CmdParam(0) that matches no block leaves the form open and idle.
    ''' </summary>
    Private Sub FrmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim sDt As String
        ' Painting the form and pumping messages before the long blocking work makes the window
        ' and LbSts visible from the start.
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        StopF = False

        ' UCase makes the mode word case-insensitive, for example "initial" matches too. CmdParam
        ' must hold at least one element; INITIAL also reads CmdParam(1).
        If UCase(CmdParam(0)) = "INITIAL" Then
            '初期構築モード

            sDt = Format(Now, "yyyy/MM/dd")
            ' Cleared so the failure branch below can tell a real error text from none and pick
            ' the matching log line.
            gErrMsg = ""

            LogPut("開催カレンダー取得", False)
            ' GetKaisai also returns True when the open call reports no data (-1) or -504, so in
            ' those cases the build still goes ahead.
            If GetKaisai(sDt) = True Then
                LogPut("開催カレンダー取得完了", False)
            Else
                If StopF Then
                    LogPut("更新データ取得中止", True)
                Else
                    If gErrMsg <> "" Then
                        LogPut("更新データ取得失敗 " & gErrMsg, True)
                    Else
                        LogPut("更新データ取得失敗 ", True)
                    End If
                End If
                ' The calendar failure exits before DB_Mode and the timestamps are changed, so the
                ' saved settings stay as they were.
                Me.Close()
                Exit Sub
            End If

            LogPut("更新データ取得", False)

            ' These settings are what InitDB reads. DB_Mode 4 selects its two-pass branch (RACE,
            ' then DIFFBLOD), and Last_RACE is the start timestamp of the first pass.
            My.Settings.DB_Mode = 4
            ' CmdParam(1) gets six zeros appended to form a 14-character timestamp, for example an
            ' eight-character value ABCDEFGH becomes ABCDEFGH000000. Last_DIFF receives the same
            ' value.
            My.Settings.Last_RACE = CmdParam(1) & "000000"
            My.Settings.Last_DIFF = CmdParam(1) & "000000"

            ' The replay below runs only after a successful build; a failure only logs and falls
            ' through to Close.
            If InitDB() = True Then
                '事前準備
                Dim A As String
                Dim N As Integer
                ' ChkRT returns the matching race ids joined with no separator, or an empty string
                ' when none match, in which case the replay is skipped.
                A = ChkRT()

                If A <> "" Then
                    ' Ids are fixed at 16 characters, so stepping by 16 splits the string: a
                    ' 48-character result gives N = 1, 17 and 33, which means three GetRT calls.
                    For N = 1 To A.Length Step 16
                        ' GetRT reads its race id from CmdParam(1), so the array element is
                        ' overwritten before each call.
                        CmdParam(1) = Mid(A, N, 16)
                        ' True is passed as NT, so GetRT opens no transaction of its own and each
                        ' statement it runs commits on its own.
                        GetRT(True)
                    Next
                    Kos = True
                End If

                LogPut("更新データ取得完了", False)
            Else
                If StopF Then
                    LogPut("更新データ取得中止", True)
                Else
                    If gErrMsg <> "" Then
                        LogPut("更新データ取得失敗 " & gErrMsg, True)
                    End If
                End If
            End If
            Me.Close()
            Exit Sub
        End If

        ' Same outline as INITIAL, but DB_Mode 1 makes InitDB run a single RACEDIFFBLOD pass
        ' starting from the saved Last_RACE, so the update continues from the last stored
        ' timestamp.
        If UCase(CmdParam(0)) = "GET:NEXTJV" Then
            sDt = Format(Now, "yyyy/MM/dd")
            LogPut("開催カレンダー取得", False)
            If GetKaisai(sDt) = True Then
                LogPut("開催カレンダー取得完了", False)
            Else
                If StopF Then
                    LogPut("更新データ取得中止", True)
                Else
                    If gErrMsg <> "" Then
                        LogPut("更新データ取得失敗 " & gErrMsg, True)
                    End If
                End If
                Me.Close()
                Exit Sub
            End If

            LogPut("更新データ取得", False)
            My.Settings.DB_Mode = 1
            ' A fresh two-element array guarantees that CmdParam(1) exists for the overwrite in
            ' the replay loop; it also discards whatever else was passed on the command line.
            CmdParam = New String() {"", ""}

            If InitDB() = True Then
                '事前準備
                Dim B As String
                Dim N As Integer
                B = ChkRT()

                If B <> "" Then
                    For N = 1 To B.Length Step 16
                        CmdParam(1) = Mid(B, N, 16)
                        NoMaint = True
                        ' NT True again: the replayed writes run without an enclosing transaction.
                        GetRT(True)
                    Next
                    Kos = True
                End If

                ' Kos is True only if InitDB processed RA or SE records or some race ids were
                ' replayed, so a run that changed nothing logs no completion line.
                If Kos = True Then
                    LogPut("更新データ取得完了", False)
                End If
            Else
                If StopF Then
                    LogPut("更新データ取得中止", True)
                Else
                    If gErrMsg <> "" Then
                        LogPut("更新データ取得失敗 " & gErrMsg, True)
                    End If
                End If
            End If

            Me.Close()
            Exit Sub
        End If

        ' Calendar-only refresh. When GetKaisai returns True for no data or maintenance, gErrMsg
        ' still holds that text, so FormClosed shows it in a message box even though completion
        ' was logged.
        If UCase(CmdParam(0)) = "GET:KAISAI" Then
            sDt = Format(Now, "yyyy/MM/dd")
            LogPut("開催カレンダー取得", False)
            If GetKaisai(sDt) = True Then
                LogPut("開催カレンダー取得完了", False)
            Else
                If StopF Then
                    LogPut("開催カレンダー取得中止", True)
                Else
                    If gErrMsg <> "" Then
                        LogPut("開催カレンダー取得失敗 " & gErrMsg, True)
                    End If
                End If
            End If
            Me.Close()
            Exit Sub
        End If

        ' The length of CmdParam(1) picks the scope: 16 characters is one race id, 9 characters is
        ' a glob pattern over race ids, and any other length goes only through GetRT with the
        ' value unchanged.
        If UCase(CmdParam(0)) = "RT" Then
            '速報処理
            If CmdParam(1).Length = 16 Then
                'メインレース単位
                OpenDB("BaseDb", False)
                ' Odds are applied first, then results and weights, then the JC/AV/TC changes.
                ' Each call opens and closes its own session, so the order only decides which
                ' writes land first.
                GetRtOdds()
                GetRT()
                GetRTJ()

            ElseIf CmdParam(1).Length = 9 Then

                ' With RTMode False, GetRtOdds commits once for each race in the loop below.
                RTMode = False

                'オッズ
                OpenDB("BaseDb", False)

                Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
                    ' The pattern is used as passed, unlike CHO, which appends "*", so the caller
                    ' must include the wildcard characters itself. jocd is compared as text
                    ' between '01' and '10'.
                    cmd.CommandText = "select rid from race_o where rid glob @rid and jocd between '01' and '10'"
                    cmd.Parameters.AddWithValue("@rid", CmdParam(1))
                    Dim rd As SQLiteDataReader = cmd.ExecuteReader
                    While rd.Read
                        ' The reader stays open while GetRtOdds and GetRT run their own commands
                        ' on aDB. The query parameter was bound before the loop, so overwriting
                        ' CmdParam(1) does not change which rows are returned.
                        CmdParam(1) = Nz(rd!rid)
                        GetRtOdds()
                        ' GetRT gets NT True here, so its writes run without an enclosing
                        ' transaction while GetRtOdds above used its own.
                        GetRT(True)
                    End While
                    rd.Close()

                    ' Called once after the loop. GetRTJ uses only the first eight characters of
                    ' CmdParam(1), which now holds the last rid read, or still the original
                    ' pattern if no row matched.
                    GetRTJ()
                End Using

                Sts("書き込み中")

            Else
                ' Any other length: GetRT runs once with CmdParam(1) as given and its own
                ' transaction.
                OpenDB("BaseDb", False)
                GetRT()
            End If

            Me.Close()
            Exit Sub
        End If

        ' Applies only the JC/AV/TC stream for the day given by the first eight characters of
        ' CmdParam(1).
        If UCase(CmdParam(0)) = "PREPAT" Then
            RTMode = False

            OpenDB("BaseDb", False)

            GetRTJ()

            Me.Close()
            Exit Sub
        End If


        ' The matching rids are collected into RIDL and the reader is closed before any scraping,
        ' because WebGet reuses the same cmd object for its inserts.
        If UCase(CmdParam(0)) = "CHO" Then

            OpenDB("BaseDb", False)

            Dim RID As String

            Dim RIDL As New List(Of String)

            Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
                cmd.CommandText = "select rid from race_o where rid glob @rid and jocd between '01' and '10'"
                ' A "*" is appended, so CmdParam(1) acts as a prefix: every race id that starts
                ' with it and has jocd '01' to '10' is fetched.
                cmd.Parameters.AddWithValue("@rid", CmdParam(1) & "*")
                Dim rd As SQLiteDataReader = cmd.ExecuteReader
                While rd.Read
                    RIDL.Add(Nz(rd!rid))
                End While
                rd.Close()

                ' Reset so a stop pressed earlier does not end the loop before its first race.
                StopF = False

                ' One transaction covers every race. It is committed even when StopF ends the loop
                ' early, so pages already read are kept.
                Dim TR As SQLiteTransaction = aDB.BeginTransaction
                For Each RID In RIDL
                    Sts("調教取得" & RID)
                    ' The return value is not checked. WebGet clears gErrMsg at its start, so only
                    ' the last race's message survives to FormClosed.
                    WebGet(RID, cmd)
                    If StopF = True Then Exit For
                Next
                TR.Commit()
            End Using

            CloseDB()

            Me.Close()
            Exit Sub
        End If

        If UCase(CmdParam(0)) = "CHO2" Then

            OpenDB("BaseDb", False)

            Dim RID As String

            Dim RIDL As New List(Of String)

            Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
                ' rid is compared as text. A bound shorter than 16 characters sorts before every
                ' id that starts with it, so an eight-character @to value excludes the races of
                ' that day itself.
                cmd.CommandText = "select rid from race_o where rid between @from and @to and jocd between '01' and '10' order by rid"
                cmd.Parameters.AddWithValue("@from", CmdParam(1))
                cmd.Parameters.AddWithValue("@to", CmdParam(2))
                Dim rd As SQLiteDataReader = cmd.ExecuteReader
                While rd.Read
                    RIDL.Add(Nz(rd!rid))
                End While
                rd.Close()

                StopF = False

                ' Holds the eight-character day prefix of the current id. The transaction is
                ' committed and reopened whenever the prefix changes, so each day's rows commit
                ' together and a stop loses at most the current day.
                Dim DT As String = ""

                Dim TR As SQLiteTransaction = aDB.BeginTransaction
                For Each RID In RIDL
                    ' On the first id DT is empty, so no commit happens; the prefix is only
                    ' recorded.
                    If Mid(RID, 1, 8) <> DT Then
                        If DT <> "" Then
                            TR.Commit()
                            TR = aDB.BeginTransaction
                        End If
                        DT = Mid(RID, 1, 8)
                    End If
                    Sts("調教取得" & RID)
                    WebGet(RID, cmd)
                    If StopF = True Then Exit For
                    ' Called between races so button clicks can be processed during a long range.
                    CheckEvents()
                Next
                TR.Commit()
            End Using

            CloseDB()

            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns the concatenated 16-character ids from race_o in a window of five days back to
    ''' today, for jocd '01' to '10', leaving out ijocd '6' and '7'.
    ''' </summary>
    Private Function ChkRT() As String

        ChkRT = ""

        OpenDB("BaseDb", False)

        Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
            Dim SD As String
            Dim DT As String

            ' SD is today and DT is five days earlier, both in yyyyMMdd form, so each bound is an
            ' eight-digit day followed by eight zeros.
            SD = Now.ToString("yyyyMMdd")
            DT = DateAdd(DateInterval.DayOfYear, -5, Now).ToString("yyyyMMdd")

            ' The upper bound is today followed by eight zeros, so today's ids, which have nonzero
            ' characters after the date, sort above it and are left out. In effect the window runs
            ' from five days ago through yesterday.
            cmd.CommandText = "select rid,ijocd from race_o where rid between '" & DT & "00000000' and '" & SD & "00000000' and jocd between '01' and '10' and (ijocd<>'7' and ijocd<>'6')"
            Dim rd As SQLiteDataReader = cmd.ExecuteReader
            While rd.Read
                ' Appended with no separator; the callers split the result every 16 characters.
                ChkRT = ChkRT & Nz(rd!rid)
            End While
        End Using

        ' ChkRT closes the database it opened, so the later GetRT calls reopen it through their
        ' own aDB Is Nothing check.
        CloseDB()

    End Function

    ''' <summary>
    ''' Reads the 0B14 stream for one day and applies three record types: JC rewrites jockey code
    ''' and weight on a race_all entry, AV sets the entry's ijocd to '1' or '3', and TC rewrites the
    ''' race's hasso time. NT True means the caller owns any transaction. The result is False only
    ''' when init or open fails; a loop ended by timeout or error still returns True with gErrMsg
    ''' set.
    ''' </summary>
    Private Function GetRTJ(Optional NT As Boolean = False) As Boolean

        gErrMsg = ""

        If aDB Is Nothing Then
            OpenDB("BaseDb", False)
        End If

        Dim rc As Integer

        Dim RACE As String

        Dim EventDT As String

        Dim JoCd As String

        rc = JV.JVInit("UNKNOWN")
        If rc < 0 Then
            gErrMsg = "JV-Linkエラー " & rc.ToString
            LogPut("JVInit" & gErrMsg, True)
            Return False
        End If

        RetCnt = 0

        ' Only the eight-character date part is passed, so one call covers every race of that day.
        rc = JV.JVRTOpen("0B14", Mid(CmdParam(1), 1, 8))
        ' A return of -1 is treated as no data: the session is closed and the method reports
        ' success without touching the database.
        If rc = -1 Then
            '該当データなし
            JV.JVClose()
            Return True
        ElseIf rc < 0 Then
            gErrMsg = "JV-Linkエラー " & rc.ToString
            LogPut("速報0B12 " & gErrMsg, True)
            JV.JVClose()
            Return False
        End If


        Dim rS As String
        Dim Buff As String

        ' The buffer is pre-sized to 1272 characters, matching the size argument given to JVRead.
        Buff = Space(1272)

        rS = ""

        Dim TR As SQLiteTransaction = Nothing

        ' When NT is True, TR stays Nothing and the commit at the end is skipped as well.
        If NT = False Then
            TR = aDB.BeginTransaction
        End If

        Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
            Do While True
                ' Checked before each read; a stop still reaches JVClose and the commit below, so
                ' records applied before the stop are kept.
                If StopF = True Then Exit Do

                'JV-Dataを読み込む
                rc = JV.JVRead(Buff, 1272, rS)

                If rc = 0 Then
                    Exit Do ' rc = 0 なら全ファイル読み込み終了
                End If

                Select Case rc
                    Case -1
                        ' rc = -1 なら次のファイル処理へ, ファイル交代
                    Case -3
                        ' rc = -3 なら読み込み中（ダウンロード中）
                        Sts("ダウンロードスレッド完了待ち")

                        ' The 31st wait ends the loop with a timeout message after 30 sleeps of
                        ' 300 ms, about nine seconds in all.
                        RetCnt = RetCnt + 1
                        If RetCnt > 30 Then
                            gErrMsg = "データ更新エラー(タイムアウト) " & rc.ToString
                            Exit Do
                        Else
                            System.Threading.Thread.Sleep(300)
                            System.Windows.Forms.Application.DoEvents()
                        End If

                    ' Return codes of -2, or below -999, match neither this case nor the ones
                    ' above, so they reach Case Else and the buffer is parsed as a record.
                    Case -999 To -4
                        ' rc <= -4 ならエラー
                        gErrMsg = "データ更新エラー " & rc.ToString
                        Exit Do
                    Case Else
                        ' Else, rc > 0 なら正常
                        ' Bufを処理する
                        Dim RecType As String
                        Dim DataNo As String

                        ' Every record starts with a two-character type and a one-character data
                        ' number; the rest of the layout depends on the type.
                        RecType = Mid(Buff, 1, 2)
                        DataNo = Mid(Buff, 3, 1)

                        Select Case RecType
                            Case "JC"
                                ' The 18-character key is the 16-character race id plus two
                                ' characters from position 36, matching race_all.rid_u. Mid counts
                                ' characters while MidB counts Shift_JIS bytes, so the two agree
                                ' only while the earlier part of the record is single-byte.
                                EventDT = Mid(Buff, 12, 16) & Mid(Buff, 36, 2)
                                RACE = Mid(Buff, 12, 8)
                                JoCd = Mid(Buff, 20, 2)

                                Sts("更新 " & RecType & EventDT)
                                Select Case DataNo
                                    Case "1"
                                        ' Only data number 1 is applied. kinryo goes through Val,
                                        ' so a value such as " 56" is written as 56 and a blank
                                        ' field as 0.
                                        cmd.CommandText = "update race_all set jockycd='" & MidB(Buff, 77, 5) & "',kinryo=" & Val(MidB(Buff, 74, 3)).ToString & _
                                            " where rid_u='" & EventDT & "'"
                                        cmd.ExecuteNonQuery()

                                End Select

                            Case "AV"
                                EventDT = Mid(Buff, 12, 16) & Mid(Buff, 36, 2)

                                Sts("更新 " & RecType & EventDT)
                                Select Case DataNo
                                    Case "1"
                                        ' Data number 1 writes ijocd '1' and data number 2 writes
                                        ' '3'; any other AV data number is ignored.
                                        cmd.CommandText = "update race_all set ijocd='1' where rid_u='" & EventDT & "'"
                                        cmd.ExecuteNonQuery()
                                    Case "2"
                                        cmd.CommandText = "update race_all set ijocd='3' where rid_u='" & EventDT & "'"
                                        cmd.ExecuteNonQuery()
                                End Select
                            Case "TC"
                                EventDT = Mid(Buff, 12, 16)

                                Sts("更新 " & RecType & EventDT)
                                Select Case DataNo
                                    Case "1"
                                        ' hasso is assembled as "yyyy/MM/dd HH:mm:00" from the
                                        ' date bytes 12-19 and the time bytes 36-39, and the
                                        ' seconds are always 00.
                                        cmd.CommandText = "update race_o set hasso='" & MidB(Buff, 12, 4) & "/" & MidB(Buff, 16, 2) & "/" & MidB(Buff, 18, 2) & " " & MidB(Buff, 36, 2) & ":" & MidB(Buff, 38, 2) & ":00" & _
                                            "' where rid='" & EventDT & "'"
                                        cmd.ExecuteNonQuery()

                                End Select

                            Case Else
                                Sts("更新対象外 " & RecType & Mid(Buff, 12, 16))
                        End Select

                End Select
            Loop

            ' The session is closed before the commit, so a failed commit cannot leave it open.
            JV.JVClose()                                    ' クローズ

            If NT = False Then
                TR.Commit()
                TR.Dispose()
            End If
        End Using

        Return True

    End Function

    ''' <summary>
    ''' Applies two streams for CmdParam(1): first 0B12 (RA, SE and HR records), then 0B11 (WH
    ''' weight records). NT True means the caller owns any transaction; otherwise each phase has its
    ''' own. If phase one ends with gErrMsg set, the method returns False without starting phase
    ''' two.
    ''' </summary>
    Private Function GetRT(Optional NT As Boolean = False) As Boolean

        gErrMsg = ""

        If aDB Is Nothing Then
            OpenDB("BaseDb", False)
        End If

        Dim rc As Integer
        Dim rS As String

        Dim RID As String
        Dim RDate As String
        Dim RACE As String

        Dim WBan As String

        Dim JoCd As String

        Dim SS As String

        rc = JV.JVInit("UNKNOWN")
        If rc < 0 Then
            gErrMsg = "JV-Linkエラー " & rc.ToString
            LogPut("JVInit" & gErrMsg, True)
            Return False
        End If

        RetCnt = 0

        ' The whole of CmdParam(1) is passed, whether it is a 16-character race id or some other
        ' form from the RT branch.
        rc = JV.JVRTOpen("0B12", CmdParam(1))

        If rc = -1 Then
            '該当データなし
            Try
                JV.JVClose()
            Catch ex As Exception
            End Try
            Return True
        ElseIf rc < 0 Then
            gErrMsg = "JV-Linkエラー " & rc.ToString
            LogPut("速報0B12 " & gErrMsg, True)
            Try
                JV.JVClose()
            Catch ex As Exception
            End Try
            Return False
        End If

        Dim Buff As String

        Buff = Space(1272)

        rS = ""


        Dim TR As SQLiteTransaction = Nothing

        If NT = False Then
            TR = aDB.BeginTransaction
        End If

        Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
            Do While True
                If StopF = True Then Exit Do

                'JV-Dataを読み込む
                rc = JV.JVRead(Buff, 1272, rS)

                If rc = 0 Then
                    ' rc = 0 なら全ファイル読み込み終了
                    Exit Do
                End If

                Select Case rc
                    Case -1
                        ' rc = -1 なら次のファイル処理へ, ファイル交代

                    Case -3
                        ' rc = -3 なら読み込み中（ダウンロード中）
                        Sts("ダウンロードスレッド完了待ち")

                        RetCnt = RetCnt + 1
                        If RetCnt > 30 Then
                            gErrMsg = "データ更新エラー(タイムアウト) " & rc.ToString
                            Exit Do
                        Else
                            System.Threading.Thread.Sleep(300)
                            System.Windows.Forms.Application.DoEvents()
                        End If

                    Case -999 To -4
                        ' rc <= -4 ならエラー
                        gErrMsg = "データ更新エラー " & rc.ToString
                        Exit Do
                    Case Else
                        ' Else, rc > 0 なら正常
                        ' Bufを処理する
                        Dim RecType As String
                        Dim DataNo As String

                        RecType = Mid(Buff, 1, 2)
                        DataNo = Mid(Buff, 3, 1)

                        Select Case RecType
                            Case "RA"
                                RID = Mid(Buff, 12, 16)
                                RDate = Mid(Buff, 12, 8)
                                JoCd = Mid(Buff, 20, 2)

                                Sts("更新 " & RecType & RID)

                                Select Case DataNo
                                    ' Data numbers 0 and 9 mark that day and course with Kbn '9'
                                    ' in kaisai and remove the race from race_o.
                                    Case "0", "9"
                                        cmd.CommandText = "insert or replace into kaisai(KaisaiDt,JoCd,Kbn) values('" & RDate & "','" & JoCd & "','9')"
                                        cmd.ExecuteNonQuery()
                                        cmd.CommandText = "delete from race_o where RID='" & RID & "'"
                                        cmd.ExecuteNonQuery()
                                    ' The listed data numbers are stored as ijocd and clear lv1
                                    ' and lv2; a data number not in either list, such as 1,
                                    ' changes nothing.
                                    Case "2", "3", "4", "5", "7", "6", "A", "B"
                                        cmd.CommandText = "update race_o set ijocd='" & DataNo & "',lv1=null,lv2=null where rid='" & RID & "'"
                                        cmd.ExecuteNonQuery()

                                End Select

                            Case "SE"
                                RID = Mid(Buff, 12, 16)
                                ' WBan is the race id plus the two bytes at position 29, which is
                                ' the 18-character race_all.rid_u key used by both SE branches.
                                WBan = Mid(Buff, 12, 16) & MidB(Buff, 29, 2)
                                RDate = Mid(Buff, 12, 8)
                                JoCd = Mid(Buff, 20, 2)

                                Sts("更新 " & RecType & WBan)
                                Select Case DataNo
                                    Case "0", "9"
                                        cmd.CommandText = "delete from race_all where rid_u='" & WBan & "'"
                                        cmd.ExecuteNonQuery()

                                    Case "2", "3", "4", "5", "7", "6", "A", "B"
                                        Dim Sec As Integer
                                        Dim Genryo As String

                                        ' Three digit groups are combined as d1*600 + d23*10 + d4;
                                        ' for example "1", "23" and "4" give 600 + 230 + 4 = 834.
                                        Sec = Val(MidB(Buff, 339, 1)) * 600 + Val(MidB(Buff, 340, 2)) * 10 + Val(MidB(Buff, 342, 1))

                                        Genryo = "null"

                                        ' The one-character code is stored as its negative, so
                                        ' code 2 becomes -2. Any other code is stored as null.
                                        Select Case MidB(Buff, 323, 1)
                                            Case "0"
                                                Genryo = "0"
                                            Case "1"
                                                Genryo = "-1"
                                            Case "2"
                                                Genryo = "-2"
                                            Case "3"
                                                Genryo = "-3"
                                        End Select

                                        ' This is an update, so it changes nothing unless InitDB
                                        ' has already inserted the race_all row for WBan. Numeric
                                        ' fields go through Val, so a blank field becomes 0.
                                        cmd.CommandText = "update race_all set kinryo=" & Val(MidB(Buff, 289, 3)).ToString & _
                                            ",genryo=" & Genryo & _
                                            ",jockycd='" & MidB(Buff, 297, 5) & _
                                            "',ijocd='" & MidB(Buff, 332, 1) & _
                                            "',nyuchaku=" & Val(MidB(Buff, 333, 2)).ToString & _
                                            ",chaku=" & Val(MidB(Buff, 335, 2)).ToString & _
                                            " where rid_u='" & WBan & "'"
                                        cmd.ExecuteNonQuery()

                                End Select
                            Case "HR"
                                RID = Mid(Buff, 12, 16)
                                RDate = Mid(Buff, 12, 8)
                                JoCd = Mid(Buff, 20, 2)
                                ' SS holds the whole record; each MidB call below re-encodes the
                                ' full string before cutting its field out.
                                SS = Buff

                                Sts("更新 " & RecType & RID)
                                Select Case DataNo
                                    ' Data numbers 0 and 9 delete every row for this race in the
                                    ' payout tables listed below.
                                    Case "0", "9"

                                        cmd.CommandText = "delete from tanres where RID='" & RID & "'"
                                        cmd.ExecuteNonQuery()

                                        cmd.CommandText = "delete from Fkres where RID='" & RID & "'"
                                        cmd.ExecuteNonQuery()

                                        cmd.CommandText = "delete from Wkres where RID='" & RID & "'"
                                        cmd.ExecuteNonQuery()

                                        cmd.CommandText = "delete from Urres where RID='" & RID & "'"
                                        cmd.ExecuteNonQuery()

                                        cmd.CommandText = "delete from Utres where RID='" & RID & "'"
                                        cmd.ExecuteNonQuery()

                                        cmd.CommandText = "delete from Trres where RID='" & RID & "'"
                                        cmd.ExecuteNonQuery()

                                        cmd.CommandText = "delete from Ttres where RID='" & RID & "'"
                                        cmd.ExecuteNonQuery()

                                    ' Each table occupies a fixed run of slots. The loop stops at
                                    ' the first slot whose key field has a Val of 0, and cc
                                    ' records the 1-based slot order as Ord. Because the rows are
                                    ' written with insert or replace, a repeated record overwrites
                                    ' an earlier row wherever the table's key matches.
                                    Case Else

                                        Dim cc As Integer
                                        Dim N As Integer

                                        cc = 0
                                        ' Slots of 13 bytes: a 2-byte key, a 9-byte value at N+2
                                        ' and a 2-byte value at N+11. N takes 103, 116 and 129, so
                                        ' at most three rows.
                                        For N = 103 To 141 Step 13
                                            ' Val of "00" or of two spaces is 0, so blank trailing
                                            ' slots end the loop early.
                                            If Val(MidB(SS, N, 2)) = 0 Then Exit For
                                            cc = cc + 1
                                            cmd.CommandText = "insert or replace into Tanres(RID_U,RID,RDate,JoCd,RaceNum,UBan,TanHt,Nk,Ord) values('" & _
                                                MidB(SS, 12, 16) & MidB(SS, N, 2) & _
                                                "','" & MidB(SS, 12, 16) & _
                                                "','" & MidB(SS, 12, 8) & _
                                                "','" & MidB(SS, 20, 2) & _
                                                "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                MidB(SS, N, 2) & "'," & _
                                                Val(MidB(SS, N + 2, 9)).ToString & "," & _
                                                Val(MidB(SS, N + 2 + 9, 2)).ToString & "," & _
                                                cc.ToString & ")"

                                            cmd.ExecuteNonQuery()
                                        Next

                                        cc = 0
                                        ' Same 13-byte layout; N takes 142, 155, 168, 181 and 194,
                                        ' so at most five rows.
                                        For N = 142 To 206 Step 13
                                            If Val(MidB(SS, N, 2)) = 0 Then Exit For
                                            cc = cc + 1
                                            cmd.CommandText = "insert or replace into Fkres(RID_U,RID,RDate,JoCd,RaceNum,UBan,FkHt,Nk,Ord) values('" & _
                                                MidB(SS, 12, 16) & MidB(SS, N, 2) & _
                                                "','" & MidB(SS, 12, 16) & _
                                                "','" & MidB(SS, 12, 8) & _
                                                "','" & MidB(SS, 20, 2) & _
                                                "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                MidB(SS, N, 2) & "'," & _
                                                Val(MidB(SS, N + 2, 9)).ToString & "," & _
                                                Val(MidB(SS, N + 2 + 9, 2)).ToString & "," & _
                                                cc.ToString & ")"

                                            cmd.ExecuteNonQuery()
                                        Next

                                        cc = 0
                                        ' Three 13-byte slots at 207, 220 and 233. Unlike Tanres
                                        ' and Fkres, these rows carry no RID_U and use KBan for
                                        ' the key value.
                                        For N = 207 To 245 Step 13
                                            If Val(MidB(SS, N, 2)) = 0 Then Exit For
                                            cc = cc + 1
                                            cmd.CommandText = "insert or replace into Wkres(RID,RDate,JoCd,RaceNum,KBan,WkHt,Nk,Ord) values('" & _
                                                MidB(SS, 12, 16) & _
                                                "','" & MidB(SS, 12, 8) & _
                                                "','" & MidB(SS, 20, 2) & _
                                                "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                MidB(SS, N, 2) & "'," & _
                                                Val(MidB(SS, N + 2, 9)).ToString & "," & _
                                                Val(MidB(SS, N + 2 + 9, 2)).ToString & "," & _
                                                cc.ToString & ")"

                                            cmd.ExecuteNonQuery()

                                        Next

                                        cc = 0
                                        ' 16-byte slots with a 4-byte key, a 9-byte value and a
                                        ' 3-byte value; N takes 246, 262 and 278.
                                        For N = 246 To 293 Step 16
                                            If Val(MidB(SS, N, 4)) = 0 Then Exit For
                                            cc = cc + 1
                                            cmd.CommandText = "insert or replace into Urres(RID,RDate,JoCd,RaceNum,KBan,UrHt,Nk,Ord) values('" & _
                                                MidB(SS, 12, 16) & _
                                                "','" & MidB(SS, 12, 8) & _
                                                "','" & MidB(SS, 20, 2) & _
                                                "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                MidB(SS, N, 4) & "'," & _
                                                Val(MidB(SS, N + 4, 9)).ToString & "," & _
                                                Val(MidB(SS, N + 4 + 9, 3)).ToString & "," & _
                                                cc.ToString & ")"

                                            cmd.ExecuteNonQuery()

                                        Next

                                        cc = 0
                                        ' Seven 16-byte slots, N from 294 to 390. Bytes 406-453
                                        ' are not read by any loop.
                                        For N = 294 To 405 Step 16
                                            If Val(MidB(SS, N, 4)) = 0 Then Exit For
                                            cc = cc + 1
                                            cmd.CommandText = "insert or replace into Wdres(RID,RDate,JoCd,RaceNum,KBan,WdHt,Nk,Ord) values('" & _
                                                MidB(SS, 12, 16) & _
                                                "','" & MidB(SS, 12, 8) & _
                                                "','" & MidB(SS, 20, 2) & _
                                                "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                MidB(SS, N, 4) & "'," & _
                                                Val(MidB(SS, N + 4, 9)).ToString & "," & _
                                                Val(MidB(SS, N + 4 + 9, 3)).ToString & "," & _
                                                cc.ToString & ")"

                                            cmd.ExecuteNonQuery()

                                        Next


                                        cc = 0
                                        ' Six 16-byte slots at 454, 470, 486, 502, 518 and 534.
                                        For N = 454 To 549 Step 16
                                            If Val(MidB(SS, N, 4)) = 0 Then Exit For
                                            cc = cc + 1
                                            cmd.CommandText = "insert or replace into Utres(RID,RDate,JoCd,RaceNum,KBan,UtHt,Nk,Ord) values('" & _
                                                MidB(SS, 12, 16) & _
                                                "','" & MidB(SS, 12, 8) & _
                                                "','" & MidB(SS, 20, 2) & _
                                                "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                MidB(SS, N, 4) & "'," & _
                                                Val(MidB(SS, N + 4, 9)).ToString & "," & _
                                                Val(MidB(SS, N + 4 + 9, 3)).ToString & "," & _
                                                cc.ToString & ")"

                                            cmd.ExecuteNonQuery()

                                        Next


                                        cc = 0
                                        ' 18-byte slots with a 6-byte key, a 9-byte value and a
                                        ' 3-byte value; N takes 550, 568 and 586.
                                        For N = 550 To 603 Step 18
                                            If Val(MidB(SS, N, 6)) = 0 Then Exit For
                                            cc = cc + 1
                                            cmd.CommandText = "insert or replace into Trres(RID,RDate,JoCd,RaceNum,KBan,TrHt,Nk,Ord) values('" & _
                                                MidB(SS, 12, 16) & _
                                                "','" & MidB(SS, 12, 8) & _
                                                "','" & MidB(SS, 20, 2) & _
                                                "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                MidB(SS, N, 6) & "'," & _
                                                Val(MidB(SS, N + 6, 9)).ToString & "," & _
                                                Val(MidB(SS, N + 6 + 9, 3)).ToString & "," & _
                                                cc.ToString & ")"

                                            cmd.ExecuteNonQuery()

                                        Next

                                        cc = 0
                                        ' 19-byte slots whose last field is 4 bytes; N runs from
                                        ' 604 to 699, so at most six rows.
                                        For N = 604 To 717 Step 19
                                            If Val(MidB(SS, N, 6)) = 0 Then Exit For
                                            cc = cc + 1
                                            cmd.CommandText = "insert or replace into Ttres(RID,RDate,JoCd,RaceNum,KBan,TtHt,Nk,Ord) values('" & _
                                                MidB(SS, 12, 16) & _
                                                "','" & MidB(SS, 12, 8) & _
                                                "','" & MidB(SS, 20, 2) & _
                                                "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                MidB(SS, N, 6) & "'," & _
                                                Val(MidB(SS, N + 6, 9)).ToString & "," & _
                                                Val(MidB(SS, N + 6 + 9, 4)).ToString & "," & _
                                                cc.ToString & ")"

                                            cmd.ExecuteNonQuery()

                                        Next


                                End Select


                            Case Else
                                ' Other record types are only reported on the status label and are
                                ' not skipped.
                                Sts("更新対象外 " & RecType & Mid(Buff, 12, 16))
                        End Select

                End Select
            Loop

            JV.JVClose()
            If NT = False Then
                TR.Commit()
                TR.Dispose()
                ' TR is set to Nothing so the final commit, which checks TR IsNot Nothing, does
                ' nothing if phase two never opens a transaction.
                TR = Nothing
            End If


            ' A timeout or error in phase one ends the method here; the Using block still disposes
            ' cmd.
            If gErrMsg <> "" Then
                Return False
            End If

            RetCnt = 0

            ' RetCnt was reset just above, so phase two gets a full budget of 30 waits of its own.
            rc = JV.JVRTOpen("0B11", CmdParam(1))

            ' No data for the second stream is not an error; control falls through to the close
            ' and return below.
            If rc = -1 Then
                '該当データなし
            ElseIf rc < 0 Then
                gErrMsg = "JV-Linkエラー " & rc.ToString
                LogPut("速報0B11 " & gErrMsg, True)
                Try
                    JV.JVClose()
                Catch ex As Exception
                End Try
                Return False
            Else

                ' Checked before a transaction is opened, so a stop raised during phase one leaves
                ' nothing open.
                If StopF = True Then
                    gErrMsg = "中止 " & rc.ToString
                    Try
                        JV.JVClose()
                    Catch ex As Exception
                    End Try
                    Return False
                End If

                If NT = False Then
                    TR = aDB.BeginTransaction
                End If
                Do While True
                    If StopF = True Then Exit Do

                    'JV-Dataを読み込む
                    rc = JV.JVRead(Buff, 1272, rS)

                    Select Case rc
                        Case 0
                            Exit Do
                        Case -1
                            ' rc = -1 なら次のファイル処理へ, ファイル交代
                        Case -3
                            ' rc = -3 なら読み込み中（ダウンロード中）
                            Sts("ダウンロードスレッド完了待ち")
                            RetCnt = RetCnt + 1
                            If RetCnt > 30 Then
                                gErrMsg = "データ更新エラー(タイムアウト) " & rc.ToString
                                Exit Do
                            Else
                                System.Threading.Thread.Sleep(300)
                                System.Windows.Forms.Application.DoEvents()
                            End If

                        Case -999 To -4
                            ' rc <= -4 ならエラー
                            gErrMsg = "データ更新エラー " & rc.ToString
                            Exit Do
                        Case Else
                            ' Else, rc > 0 なら正常
                            ' Bufを処理する
                            Dim RecType As String
                            Dim DataNo As String

                            RecType = Mid(Buff, 1, 2)
                            DataNo = Mid(Buff, 3, 1)

                            Select Case RecType
                                Case "WH"
                                    WBan = Mid(Buff, 12, 16)
                                    RACE = Mid(Buff, 12, 8)
                                    JoCd = Mid(Buff, 20, 2)
                                    Sts("更新 " & RecType & WBan)

                                    Dim N As Integer
                                    Dim UBan As String
                                    Dim BWeight As String
                                    Dim PM_Weight As String

                                    ' 45-byte slots starting at 36: N runs 36, 81, ..., 801, which
                                    ' is 18 slots. Each slot has a 2-byte horse number at N, a
                                    ' 3-byte value at N+38 and a 4-byte value at N+41.
                                    For N = 36 To 845 Step 45

                                        UBan = MidB(Buff, N, 2)
                                        BWeight = MidB(Buff, N + 2 + 36, 3)
                                        PM_Weight = MidB(Buff, N + 2 + 36 + 3, 4).Trim

                                        If Val(UBan) > 0 Then
                                            ' Order matters here: once BWeight is "Null", Val
                                            ' returns 0, so the next line also sets PM_Weight to
                                            ' Null. A nonpositive value therefore clears both
                                            ' columns.
                                            If Val(BWeight) <= 0 Then BWeight = "Null"
                                            If Val(BWeight) <= 0 Then PM_Weight = "Null"
                                            If PM_Weight = "" Then PM_Weight = "Null"

                                            ' Both values are written unquoted, so the field text
                                            ' must parse as a numeric SQL literal or be the word
                                            ' Null. The key is WBan plus the slot's horse number.
                                            cmd.CommandText = "update race_all set weight=" & BWeight & _
                                            ",pm_weight=" & PM_Weight & _
                                            " where rid_u='" & WBan & UBan & "'"
                                            cmd.ExecuteNonQuery()

                                        End If
                                    Next

                                Case Else
                                    Sts("更新対象外 " & RecType & Mid(Buff, 12, 16))
                            End Select

                    End Select
                Loop
            End If

            JV.JVClose()
            ' Commits only when phase two actually opened a transaction.
            If NT = False AndAlso TR IsNot Nothing Then
                TR.Commit()
                TR.Dispose()
            End If
        End Using

        ' Returns True even if phase two ended with gErrMsg set; only phase-one errors and open
        ' failures give False.
        Return True

    End Function

    ''' <summary>
    ''' Reads the 0B31 stream for CmdParam(1) and applies O1 records for jocd 1 to 10 to tfodds and
    ''' race_all. RTMode decides whether this method wraps its writes in its own transaction. Like
    ''' the other readers, it returns True after a timeout or error inside the loop and leaves
    ''' gErrMsg set.
    ''' </summary>
    Private Function GetRtOdds() As Boolean

        If aDB Is Nothing Then
            OpenDB("BaseDb", False)
        End If

        gErrMsg = ""

        Dim rc As Integer
        Dim rS As String

        Dim RID As String

        rc = JV.JVInit("UNKNOWN")
        If rc < 0 Then
            gErrMsg = "JV-Linkエラー " & rc.ToString
            LogPut("JVInit" & gErrMsg, True)
            Return False
        End If

        RetCnt = 0

        rc = JV.JVRTOpen("0B31", CmdParam(1))
        If rc = -1 Then
            '該当データなし
            Try
                JV.JVClose()
            Catch ex As Exception
            End Try
            Return True
        ElseIf rc < 0 Then
            gErrMsg = "JV-Linkエラー " & rc.ToString
            LogPut("速報0B31 " & gErrMsg, True)
            Try
                JV.JVClose()
            Catch ex As Exception
            End Try
            Return False
        End If

        Dim Buff As String

        Buff = Space(1272)

        rS = ""

        Dim TR As SQLiteTransaction = Nothing

        If RTMode = False Then
            TR = aDB.BeginTransaction
        End If

        Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
            Do While True
                If StopF = True Then Exit Do

                'JV-Dataを読み込む
                rc = JV.JVRead(Buff, 1272, rS)

                Select Case rc
                    Case 0
                        ' rc = 0 なら全ファイル読み込み終了
                        Exit Do
                    Case -1
                        ' rc = -1 なら次のファイル処理へ, ファイル交代

                    Case -3
                        ' rc = -3 なら読み込み中（ダウンロード中）
                        Sts("ダウンロードスレッド完了待ち")

                        RetCnt = RetCnt + 1
                        If RetCnt > 30 Then
                            gErrMsg = "データ更新エラー(タイムアウト) " & rc.ToString
                            Exit Do
                        Else
                            System.Threading.Thread.Sleep(300)
                            System.Windows.Forms.Application.DoEvents()
                        End If

                    Case -999 To -4
                        ' rc <= -4 ならエラー
                        gErrMsg = "データ更新エラー " & rc.ToString
                        Exit Do
                    Case Else
                        ' Else, rc > 0 なら正常
                        ' Bufを処理する
                        Dim RecType As String
                        Dim DataNo As String

                        RecType = Mid(Buff, 1, 2)
                        DataNo = Mid(Buff, 3, 1)

                        Select Case RecType
                            Case "O1"
                                Dim JoCd As String

                                Dim RaceNum As Integer

                                Dim Mode As Integer

                                Dim GetDate As String

                                RID = Mid(Buff, 12, 16)

                                JoCd = Mid(Buff, 20, 2)
                                RaceNum = Val(Mid(Buff, 26, 2))

                                ' GetDate takes its year from the race id (bytes 12-15) and the
                                ' month, day, hour and minute from bytes 28-35, two characters
                                ' each, giving "yyyy/MM/dd HH:mm:00".
                                GetDate = Mid(Buff, 12, 4) & "/" & Mid(Buff, 28, 2) & "/" & Mid(Buff, 30, 2) & " " & Mid(Buff, 32, 2) & ":" & Mid(Buff, 34, 2) & ":00"

                                Mode = 0

                                ' Records whose jocd has a Val outside 1 to 10 are ignored
                                ' completely: no status update and no write.
                                If (Val(JoCd) >= 1 And Val(JoCd) <= 10) Then
                                    ' When bytes 28-35 are all zeros, Val gives 0, so the row is
                                    ' written with Mode 9 and an empty GetDate.
                                    If Val(Mid(Buff, 28, 8)) = 0 Then
                                        Mode = 9
                                        GetDate = ""

                                    Else
                                        Mode = 0
                                    End If

                                    Sts("更新 " & RecType & RID)

                                    Select Case DataNo
                                        Case "9", "0"
                                            ' The glob on RID & "*" removes the tfodds rows of
                                            ' every horse in the race.
                                            cmd.CommandText = "delete from tfodds where rid_u glob '" & RID & "*'"
                                            cmd.ExecuteNonQuery()
                                        Case Else

                                            Dim x2 As String
                                            Dim i As Integer
                                            Dim FOdds2DT As String = ""
                                            Dim FOdds1DT As String
                                            Dim FOdds2Skip As Boolean
                                            Dim reader As SQLiteDataReader

                                            FOdds1DT = Mid(Buff, 40, 1)
                                            FOdds2DT = Mid(Buff, 41, 1)
                                            FOdds2Skip = False

                                            ' The win part is processed only when byte 40 is "7";
                                            ' byte 41 controls the place part in the same way.
                                            If FOdds1DT = "7" Then
                                                ' 8-byte slots from 44 to 260, 28 in all: a 2-byte
                                                ' number, a 4-byte value at i+2 and a 2-byte value
                                                ' at i+6. A number of 0 skips the slot without
                                                ' ending the loop.
                                                For i = 44 To 267 Step 8
                                                    x2 = Mid(Buff, i, 2)
                                                    If Val(x2) > 0 Then
                                                        cmd.CommandText = "select rid_u,mode from tfodds where rid_u='" & RID & x2 & "' limit 1"
                                                        reader = cmd.ExecuteReader
                                                        If reader.HasRows = True Then
                                                            reader.Read()

                                                            ' A row already stored with mode 9 ends the win loop
                                                            ' and sets FOdds2Skip, so once a race holds a Mode 9
                                                            ' row the later slots and the whole place part of
                                                            ' that record are not written.
                                                            If Nz(reader!mode) = "9" Then
                                                                reader.Close()
                                                                FOdds2Skip = True
                                                                Exit For
                                                            End If
                                                            reader.Close()

                                                            ' An update is used for an existing row so its
                                                            ' fodds1, fodds2 and fninki values stay as they are.
                                                            cmd.CommandText = "update tfodds set todds=" & Val(Mid(Buff, i + 2, 4)).ToString & _
                                                              ",tninki=" & Val(Mid(Buff, i + 2 + 4, 2)).ToString & _
                                                              ",mode=" & Mode & _
                                                              ",getdate='" & GetDate & _
                                                              "' where rid_u='" & RID & x2 & "'"
                                                            cmd.ExecuteNonQuery()
                                                            ' The win values are copied to the matching race_all
                                                            ' entry as well; that row must already exist for the
                                                            ' update to change anything.
                                                            cmd.CommandText = "update race_all set todds=" & Val(Mid(Buff, i + 2, 4)).ToString & _
                                                              ",tninki=" & Val(Mid(Buff, i + 2 + 4, 2)).ToString & _
                                                              " where rid_u='" & RID & x2 & "'"
                                                            cmd.ExecuteNonQuery()

                                                        Else
                                                            reader.Close()
                                                            ' A new row starts with zero place values; the place
                                                            ' loop below fills them for the same key.
                                                            cmd.CommandText = "insert or replace into tfodds(RID_U,RID,JoCd,RaceNum,TOdds,TNinki,FOdds1,FOdds2,FNinki,Mode,GetDate) values('" & _
                                                                RID & x2 & "','" & RID & _
                                                                "','" & JoCd & _
                                                                "'," & RaceNum.ToString & _
                                                                "," & Val(Mid(Buff, i + 2, 4)).ToString & _
                                                                "," & Val(Mid(Buff, i + 2 + 4, 2)).ToString & _
                                                                ",0,0,0," & Mode & _
                                                                ",'" & GetDate & _
                                                              "')"
                                                            cmd.ExecuteNonQuery()
                                                            cmd.CommandText = "update race_all set todds=" & Val(Mid(Buff, i + 2, 4)).ToString & _
                                                              ",tninki=" & Val(Mid(Buff, i + 2 + 4, 2)).ToString & _
                                                              " where rid_u='" & RID & x2 & "'"
                                                            cmd.ExecuteNonQuery()
                                                        End If

                                                    End If
                                                Next
                                            End If

                                            If FOdds2DT = "7" And FOdds2Skip = False Then

                                                ' 12-byte slots from 268 to 592, 28 in all: a 2-byte
                                                ' number, two 4-byte values and a 2-byte value.
                                                For i = 268 To 603 Step 12
                                                    x2 = Mid(Buff, i, 2)
                                                    If Val(x2) > 0 Then
                                                        cmd.CommandText = "select rid_u,mode from tfodds where rid_u='" & RID & x2 & "' limit 1"
                                                        reader = cmd.ExecuteReader
                                                        ' This loop does not check mode itself; rows with
                                                        ' mode 9 are protected only through FOdds2Skip set
                                                        ' by the win loop.
                                                        If reader.HasRows = True Then
                                                            reader.Close()
                                                            cmd.CommandText = "update tfodds set fodds1=" & Val(Mid(Buff, i + 2, 4)).ToString & _
                                                              ",fodds2=" & Val(Mid(Buff, i + 2 + 4, 4)).ToString & _
                                                               ",fninki=" & Val(Mid(Buff, i + 2 + 4 + 4, 2)).ToString & _
                                                              ",mode=" & Mode & _
                                                              ",getdate='" & GetDate & _
                                                              "' where rid_u='" & RID & x2 & "'"
                                                            cmd.ExecuteNonQuery()
                                                        Else
                                                            reader.Close()
                                                            cmd.CommandText = "insert or replace into tfodds(RID_U,RID,JoCd,RaceNum,TOdds,TNinki,FOdds1,FOdds2,FNinki,Mode,GetDate) values('" & _
                                                                RID & x2 & "','" & RID & _
                                                                "','" & JoCd & _
                                                                "'," & RaceNum.ToString & _
                                                                ",0,0," & Val(Mid(Buff, i + 2, 4)).ToString & _
                                                            "," & Val(Mid(Buff, i + 2 + 4, 4)).ToString & _
                                                            "," & Val(Mid(Buff, i + 2 + 4 + 4, 2)).ToString & _
                                                            "," & Mode & _
                                                              ",'" & GetDate & _
                                                              "')"
                                                            cmd.ExecuteNonQuery()
                                                        End If
                                                    End If
                                                Next
                                            End If

                                    End Select
                                End If

                            Case Else
                                Sts("更新対象外 " & RecType & Mid(Buff, 12, 16))
                        End Select

                End Select
            Loop

            JV.JVClose()
            ' Commits only the transaction this method opened while RTMode was False.
            If RTMode = False Then
                TR.Commit()
                TR.Dispose()
            End If
        End Using

        Return True

    End Function

    ''' <summary>
    ''' Fills slBtDate with the kaisai dates between pFrom and pTo whose Kbn is '3'. If OpenDB
    ''' returns False, the list stays empty.
    ''' </summary>
    Private Sub GetBtDate()

        slBtDate.Clear()

        If OpenDB("dbKaisai", True) = False Then
            Exit Sub
        End If

        Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
            cmd.CommandText = "select * from kaisai where kaisaidt between @from and @to and kbn='3'"
            cmd.Parameters.AddWithValue("@from", pFrom)
            cmd.Parameters.AddWithValue("@to", pTo)
            Dim rd As SQLiteDataReader = cmd.ExecuteReader
            While rd.Read
                ' Assigning through the indexer overwrites any existing key, so a date listed for
                ' several courses collapses to one entry where Add would throw.
                slBtDate(rd("kaisaidt").ToString) = rd("kaisaidt").ToString
            End While
            rd.Close()
        End Using

        CloseDB()

    End Sub

    ''' <summary>
    ''' Any message still held in gErrMsg is shown and logged. The settings are saved once more so
    ''' the timestamps written during the run persist.
    ''' </summary>
    Private Sub FrmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If gErrMsg <> "" Then
            MsgBox(gErrMsg, vbOKOnly + vbInformation, APNAME)
            LogPut("E:" & gErrMsg, True)
        End If

        LogPut(APNAME & " システム終了", False)

        CloseDB()

        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Only sets the flag; the running loop sees it the next time it pumps messages and then checks
    ''' StopF.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        StopF = True

    End Sub

    ''' <summary>
    ''' Runs one pass when DB_Mode is 1 (RACEDIFFBLOD from Last_RACE) and two otherwise (RACE from
    ''' Last_RACE, then DIFFBLOD from fourteen zeros). Each pass opens a stream, waits for the
    ''' download through the timer, applies records while committing per file, and saves its
    ''' timestamp. DBInfo End is set to "0" at the start and "1" at the end, so the early returns on
    ''' open or download failure leave it at "0".
    ''' </summary>
    Private Function InitDB() As Boolean

        StopF = False
        TmpLastDt = ""

        ' The timer stays off until a download is actually pending, so it cannot change DLSts
        ' between passes.
        tmrJVStatus.Enabled = False

        Dim rc As Integer
        Dim LastFileTimestamp As String = "00000000000000"


        gErrMsg = ""
        IniDt = Mid(My.Settings.Last_RACE, 1, 8)

        rc = JV.JVInit("UNKNOWN")
        If rc < 0 Then
            gErrMsg = "JV-Linkエラー " & rc.ToString
            LogPut("DB初期構築 " & gErrMsg, True)
            Return False
        End If

        PutReg("DBInfo", "End", "0", "")

        OpenDB("BaseDb", False)

        Dim FileCnt As Integer
        Dim DLCount As Integer
        Dim i As Double
        ' IIf yields 1 or 2, and Val turns it into the Double upper bound, so i is 1 or 2.
        For i = 1 To Val(IIf(My.Settings.DB_Mode = 1, 1, 2))

            gErrMsg = ""
            DLMax = 0
            DLSts = 0
            RetCnt = 0

            If My.Settings.DB_Mode = 1 Then
                rc = JV.JVOpen("RACEDIFFBLOD", My.Settings.Last_RACE, My.Settings.DB_Mode, DLCount, FileCnt, LastFileTimestamp)
            Else
                If i = 1 Then
                    rc = JV.JVOpen("RACE", My.Settings.Last_RACE, My.Settings.DB_Mode, DLCount, FileCnt, LastFileTimestamp)
                Else
                    rc = JV.JVOpen("DIFFBLOD", "00000000000000", My.Settings.DB_Mode, DLCount, FileCnt, LastFileTimestamp)
                End If
            End If

            ' With no data the pass reads nothing, but the timestamp block below still runs and
            ' saves whatever LastFileTimestamp holds.
            If rc = -1 Then
                '該当データなし
                gErrMsg = ""
                JV.JVClose()
            Else
                If rc < 0 Then

                    gErrMsg = rc.ToString
                    LogPut("DB初期構築 " & gErrMsg, True)
                    JV.JVClose()
                    Return False
                End If

                ' Recorded before the download wait so the value is kept even if the pass is
                ' stopped later.
                TmpLastDt = LastFileTimestamp

                rc = -1
                StopF = False

                gErrMsg = ""
                If FileCnt <> 0 Then
                    Sts("ダウンロード中")

                    DLMax = FileCnt
                    DLSts = FileCnt
                    StopF = False

                    tmrJVStatus.Enabled = True

                    ' A busy wait: only the timer tick changes DLSts, so the loop exits when the
                    ' count reaches zero, an error status arrives, or StopF is raised.
                    Do While DLSts > 0
                        System.Windows.Forms.Application.DoEvents()
                        If StopF Then
                            ' -999 marks a user stop, separate from the error statuses the timer
                            ' copies in; a status of exactly -999 would be treated as a stop.
                            DLSts = -999
                            Exit Do
                        End If
                    Loop

                    tmrJVStatus.Enabled = False

                    If DLSts = -999 Then
                        gErrMsg = "ダウンロード中止"
                        Sts("中止")
                        JV.JVClose()
                        Return False
                    ElseIf DLSts < 0 Then
                        gErrMsg = DLSts.ToString
                        Sts("ダウンロードエラー " & gErrMsg)
                        JV.JVClose()
                        Return False
                    End If
                End If

                Dim rS As String
                Dim Buff As String

                Buff = Space(1272)

                Dim SS As String

                Dim TR As SQLiteTransaction

                Dim RID As String
                Dim RDate As String

                Dim WBan As String

                Dim JoCd As String

                rS = ""

                ' One transaction per file: a return of -1 from JVRead commits and reopens it, and
                ' the remainder is committed after the loop.
                TR = aDB.BeginTransaction()
                Using cmd As SQLiteCommand = New SQLiteCommand(aDB)

                    Do While True

                        ' Writes the working set in GiB with two decimals after every read; for
                        ' example 1610612736 bytes / 1024 / 1024 / 1024 gives "1.50".
                        PutReg("System", "Memory", (My.Application.Info.WorkingSet / 1024 / 1024 / 1024).ToString("0.00"), "")

                        'JV-Dataを読み込む
                        rc = JV.JVRead(Buff, 1272, rS)

                        Select Case rc
                            Case 0
                                Exit Do
                            Case -1
                                ' rc = -1 なら次のファイル処理へ, ファイル交代
                                Sts("書き込み中")
                                Application.DoEvents()
                                TR.Commit()
                                TR = aDB.BeginTransaction            '一区切りでコミット

                            Case -3
                                ' rc = -3 なら読み込み中（ダウンロード中）
                                Sts("ダウンロードスレッド完了待ち")

                                RetCnt = RetCnt + 1
                                If RetCnt > 30 Then
                                    gErrMsg = "データ更新エラー(タイムアウト) " & rc.ToString

                                    Exit Do
                                Else
                                    System.Threading.Thread.Sleep(300)
                                    System.Windows.Forms.Application.DoEvents()
                                End If
                            Case -999 To -4
                                ' rc <= -4 ならエラー
                                gErrMsg = "データ更新エラー " & rc.ToString

                                Exit Do
                            Case Else
                                ' Else, rc > 0 なら正常
                                ' Bufを処理する
                                Dim RecType As String
                                Dim DataNo As String

                                RecType = Mid(Buff, 1, 2)
                                DataNo = Mid(Buff, 3, 1)

                                Select Case RecType
                                    Case "RA"
                                        RID = Mid(Buff, 12, 16)
                                        RDate = Mid(Buff, 12, 8)
                                        JoCd = Mid(Buff, 20, 2)

                                        Kos = True

                                        Sts("更新 " & RecType & RID)

                                        Select Case DataNo
                                            Case "0", "9"

                                                cmd.CommandText = "insert or replace into kaisai(KaisaiDt,JoCd,Kbn) values('" & RDate & "','" & JoCd & "','9')"
                                                cmd.ExecuteNonQuery()
                                                cmd.CommandText = "delete from race_o where RID='" & RID & "'"
                                                cmd.ExecuteNonQuery()

                                            ' Only these data numbers insert race rows; 0 and 9
                                            ' delete, and any other number, such as 3, changes
                                            ' nothing here.
                                            Case "2", "7", "6", "A", "B"

                                                ' Compared as two-character text, so "01" to "10"
                                                ' pass while a code like "1A" sorts above "10" and
                                                ' is excluded.
                                                If JoCd >= "01" AndAlso JoCd <= "10" Then
                                                    '開催と判断
                                                    cmd.CommandText = "insert or replace into rdate values('" & RDate & "')"
                                                    cmd.ExecuteNonQuery()
                                                End If

                                                Dim TrackCd As String
                                                Dim Turn As String
                                                Dim LR As String

                                                TrackCd = MidB(Buff, 706, 2)


                                                ' The track code's entry in slTrack decides which
                                                ' byte holds LR: byte 889 when the entry is "1",
                                                ' byte 890 otherwise.
                                                Turn = slTrack(TrackCd)

                                                If Turn = "1" Then
                                                    LR = MidB(Buff, 889, 1)
                                                Else
                                                    LR = MidB(Buff, 890, 1)
                                                End If


                                                Dim IjoCd As String

                                                IjoCd = MidB(Buff, 638, 60)

                                                ' Every stored race also marks its day and course
                                                ' with Kbn '3' in kaisai.
                                                cmd.CommandText = "insert or replace into kaisai values('" & RDate & _
                                                    "','" & JoCd & "','3')"
                                                cmd.ExecuteNonQuery()

                                                ' RaceNum uses CInt, which throws on a blank or
                                                ' non-numeric field, unlike the Val calls elsewhere.
                                                ' A blank grade code is stored as "X". ijocd
                                                ' receives the data number, while lv1 and lv2 start
                                                ' as null.
                                                cmd.CommandText = "insert or replace into race_o(RID,RDate,JoCd,RaceNum,GradeCd,KindCd,KigoCd,JuryoCd,Joken1,Joken2,Joken3,Joken4,Joken5,Kyori,TrackCd,Hasso,Todate,Tosu,SD,Baba,RaceName,Shokin,LR,IjoCd,LV1,LV2) " & _
                                                    "values('" & RID & _
                                                    "','" & MidB(Buff, 29, 4) & _
                                                    "','" & JoCd & _
                                                    "'," & CInt(MidB(Buff, 26, 2)).ToString & _
                                                    ",'" & IIf(MidB(Buff, 615, 1) = " ", "X", MidB(Buff, 615, 1)).ToString & _
                                                    "','" & MidB(Buff, 617, 2) & _
                                                    "','" & MidB(Buff, 619, 3) & _
                                                    "','" & MidB(Buff, 622, 1) & _
                                                    "','" & MidB(Buff, 623, 3) & _
                                                    "','" & MidB(Buff, 626, 3) & _
                                                    "','" & MidB(Buff, 629, 3) & _
                                                    "','" & MidB(Buff, 632, 3) & _
                                                    "','" & MidB(Buff, 635, 3) & _
                                                    "','" & Val(MidB(Buff, 698, 4)).ToString & _
                                                    "','" & MidB(Buff, 706, 2) & _
                                                    "','" & MidB(Buff, 12, 4) & "/" & MidB(Buff, 16, 2) & "/" & MidB(Buff, 18, 2) & " " & MidB(Buff, 874, 2) & ":" & MidB(Buff, 876, 2) & ":00','" & Val(MidB(Buff, 882, 2)).ToString & _
                                                    "','" & Val(MidB(Buff, 884, 2)).ToString & _
                                                    "','" & Turn & _
                                                    "','" & LR & _
                                                    "',@racename,0,null,'" & DataNo & "',null,null)"
                                                ' The command object is shared by every record type,
                                                ' so parameters added for an earlier record are
                                                ' cleared before the race name is bound.
                                                cmd.Parameters.Clear()
                                                cmd.Parameters.AddWithValue("@racename", MidB(Buff, 573, 20).Trim)
                                                cmd.ExecuteNonQuery()

                                        End Select

                                    Case "SE"
                                        RID = Mid(Buff, 12, 16)
                                        WBan = Mid(Buff, 12, 16) & MidB(Buff, 29, 2)
                                        RDate = Mid(Buff, 12, 8)
                                        JoCd = Mid(Buff, 20, 2)

                                        Kos = True

                                        Sts("更新 " & RecType & WBan)
                                        Select Case DataNo
                                            Case "0", "9"
                                                cmd.CommandText = "delete from race_all where rid_u='" & WBan & "'"
                                                cmd.ExecuteNonQuery()

                                            Case "2", "7", "6", "A", "B"
                                                Dim Sec As Integer
                                                Dim Genryo As String

                                                ' The same digit-group arithmetic as in GetRT; the
                                                ' result is stored in the Tm column.
                                                Sec = Val(MidB(Buff, 339, 1)) * 600 + Val(MidB(Buff, 340, 2)) * 10 + Val(MidB(Buff, 342, 1))

                                                Genryo = "null"

                                                Select Case MidB(Buff, 323, 1)
                                                    Case "0"
                                                        Genryo = "0"
                                                    Case "1"
                                                        Genryo = "-1"
                                                    Case "2"
                                                        Genryo = "-2"
                                                    Case "3"
                                                        Genryo = "-3"
                                                End Select

                                                ' Inserts the full entry under the 18-character
                                                ' rid_u key. Many columns start as null or 0; kyaku2
                                                ' is left null, and that is the marker SetKyakuAll
                                                ' looks for later. The Ryaku text has its single
                                                ' quotes doubled so it stays inside the SQL literal.
                                                cmd.CommandText = "insert or replace into race_all(RID_U,RID,RDate,JoCd,RaceNum,WBan,UBan,KettoNum,SexCd,Age,EW," & _
                                                    "TrainerCd,OwnnerCd,Kinryo,Blinker,JockyCd,Genryo,Weight,PM_Weight,IjoCd,Nyuchaku,Chaku," & _
                                                    "Tm,TDiff,TNinki,TOdds,Time3F,Kyaku,Time3FRank,Lotation,RID_U01,RID_U02,RID_U03,Flg,kyaku2," & _
                                                    "Option01,Option02,Option03,Tataki,Senreki,C3,C4,DKbn,FKettoNum,MFKettoNum,Ryaku) " & _
                                                    "values('" & _
                                                    MidB(Buff, 12, 16) & MidB(Buff, 29, 2) & _
                                                    "','" & MidB(Buff, 12, 16) & _
                                                    "','" & MidB(Buff, 12, 8) & _
                                                    "','" & MidB(Buff, 20, 2) & _
                                                    "'," & Val(MidB(Buff, 26, 2)) & _
                                                    ",'" & MidB(Buff, 28, 1) & _
                                                    "','" & MidB(Buff, 29, 2) & _
                                                    "','" & MidB(Buff, 31, 10) & _
                                                    "','" & MidB(Buff, 79, 1) & _
                                                    "'," & Val(MidB(Buff, 83, 2)).ToString & _
                                                    ",'" & MidB(Buff, 85, 1) & _
                                                    "','" & MidB(Buff, 86, 5) & _
                                                    "','" & MidB(Buff, 99, 6) & _
                                                    "'," & Val(MidB(Buff, 289, 3)).ToString & _
                                                    ",'" & MidB(Buff, 295, 1) & _
                                                    "','" & MidB(Buff, 297, 5) & _
                                                    "'," & Genryo & _
                                                    "," & Val(MidB(Buff, 325, 3)).ToString & _
                                                    "," & Val(Trim(MidB(Buff, 328, 4))).ToString & ",'" & MidB(Buff, 332, 1) & "'," & Val(MidB(Buff, 333, 2)).ToString & "," & Val(MidB(Buff, 335, 2)).ToString & "," & Sec.ToString & ",null," & Val(MidB(Buff, 364, 2)).ToString & "," & Val(MidB(Buff, 360, 4)).ToString & "," & Val(MidB(Buff, 391, 3)).ToString & "," & Val(MidB(Buff, 553, 1)).ToString & ",0,null,null,null,null,0,null,null,null,null,null,null," & Val(MidB(Buff, 356, 2)).ToString & "," & Val(MidB(Buff, 358, 2)).ToString & ",'" & _
                                                    DataNo & "',null,null,'" & _
                                                    MidB(Buff, 307, 8).Trim.Replace("'", "''") & _
                                                    "')"

                                                cmd.ExecuteNonQuery()

                                        End Select

                                    Case "UM"
                                        Dim KettoNum As String

                                        KettoNum = MidB(Buff, 12, 10)

                                        Sts("更新 " & RecType & KettoNum)
                                        Select Case DataNo
                                            ' Data number 0 deletes the horse; every other number
                                            ' upserts it with sFlg 0 and all fields bound as
                                            ' parameters.
                                            Case "0"
                                                cmd.CommandText = "delete from horse where kettonum='" & KettoNum & "'"
                                                cmd.ExecuteNonQuery()

                                            Case Else

                                                cmd.CommandText = "insert or replace into horse(KettoNum,DelFlg,EWFlg,SexCd,BaName,BaNameEng,TrainerCd,OwnnerCd,FKettoNum,MFKettoNum,DelDate,sFlg) values(" & _
                                                    "@kettonum,@delflg,@ewflg,@sexcd,@baname,@banameeng,@trainercd,@ownnercd,@fkettonum,@mfkettonum,@deldate,0)"
                                                cmd.Parameters.Clear()
                                                cmd.Parameters.AddWithValue("@kettonum", KettoNum)
                                                cmd.Parameters.AddWithValue("@delflg", MidB(Buff, 22, 1))
                                                cmd.Parameters.AddWithValue("@ewflg", MidB(Buff, 821, 1))
                                                cmd.Parameters.AddWithValue("@sexcd", MidB(Buff, 201, 1))
                                                cmd.Parameters.AddWithValue("@baname", Trim(MidB(Buff, 47, 36)))
                                                cmd.Parameters.AddWithValue("@banameeng", Trim(MidB(Buff, 119, 60)))
                                                cmd.Parameters.AddWithValue("@trainercd", MidB(Buff, 822, 5))
                                                cmd.Parameters.AddWithValue("@ownnercd", MidB(Buff, 951, 6))
                                                cmd.Parameters.AddWithValue("@fkettonum", MidB(Buff, 205, 8))
                                                cmd.Parameters.AddWithValue("@mfkettonum", MidB(Buff, 381, 8))
                                                cmd.Parameters.AddWithValue("@deldate", MidB(Buff, 31, 8))

                                                cmd.ExecuteNonQuery()

                                        End Select
                                    Case "CH"
                                        Dim TrainerCd As String

                                        TrainerCd = MidB(Buff, 12, 5)

                                        Sts("更新 " & RecType & TrainerCd)
                                        Select Case DataNo
                                            Case "0"
                                                cmd.CommandText = "delete from trainer where trainercd='" & TrainerCd & "'"
                                                cmd.ExecuteNonQuery()

                                            Case Else

                                                cmd.CommandText = "insert or replace into trainer(TrainerCd,DelFlg,DelDate,TrainerNm,EWFlg) values(" & _
                                                    "@trainercd,@delflg,@deldate,@trainernm,@ewflg)"
                                                cmd.Parameters.Clear()
                                                cmd.Parameters.AddWithValue("@trainercd", TrainerCd)
                                                cmd.Parameters.AddWithValue("@delflg", MidB(Buff, 17, 1))
                                                cmd.Parameters.AddWithValue("@deldate", MidB(Buff, 26, 8))
                                                cmd.Parameters.AddWithValue("@trainernm", Trim(MidB(Buff, 42, 34)))
                                                cmd.Parameters.AddWithValue("@ewflg", MidB(Buff, 195, 1))

                                                cmd.ExecuteNonQuery()

                                        End Select
                                    Case "KS"
                                        Dim JockyCd As String

                                        JockyCd = MidB(Buff, 12, 5)

                                        Sts("更新 " & RecType & JockyCd)
                                        Select Case DataNo
                                            Case "0"
                                                cmd.CommandText = "delete from jocky where jockycd='" & JockyCd & "'"
                                                cmd.ExecuteNonQuery()

                                            Case Else

                                                cmd.CommandText = "insert or replace into jocky(JockyCd,DelFlg,BirthDay,JockyNm,Minarai,EWFlg,TrainerCd) values('" & _
                                                    JockyCd & _
                                                    "','" & MidB(Buff, 17, 1) & _
                                                    "','" & MidB(Buff, 34, 8) & _
                                                    "','" & Trim(MidB(Buff, 42, 34)).Replace("'", "") & _
                                                    "','" & MidB(Buff, 230, 1) & _
                                                    "','" & MidB(Buff, 231, 1) & _
                                                    "','" & MidB(Buff, 252, 5) & _
                                                    "')"

                                                cmd.ExecuteNonQuery()

                                        End Select

                                    Case "HN"
                                        Dim BloodNum As String

                                        BloodNum = MidB(Buff, 12, 8)

                                        Sts("更新 " & RecType & BloodNum)
                                        If BloodNum = "11403840" OrElse BloodNum = "11405332" Then
                                            Console.WriteLine()
                                        End If

                                        Select Case DataNo
                                            Case "0"
                                                cmd.CommandText = "delete from blood where bloodnum='" & BloodNum & "'"
                                                cmd.ExecuteNonQuery()

                                            ' Only data numbers 1 and 2 write. A new row gets
                                            ' BaType1 to BaType3 as 0 and BYear from bytes
                                            ' 195-198; an existing row has only KettoNum and
                                            ' BaName updated, which keeps its other columns.
                                            Case "1", "2"

                                                cmd.CommandText = "select bloodnum from blood where bloodnum='" & BloodNum & "'"
                                                Dim reader As SQLiteDataReader = cmd.ExecuteReader
                                                If reader.HasRows = False Then
                                                    reader.Close()

                                                    cmd.CommandText = "insert or replace into blood(BloodNum,KettoNum,BaName,BaType1,BaType2,BaType3,BYear) values('" _
                                                        & BloodNum & _
                                                        "','" & MidB(Buff, 28, 10) & _
                                                        "','" & MidB(Buff, 39, 36).Replace("""", "").Trim.Replace("'", "''") & _
                                                        "',0,0,0," & MidB(Buff, 195, 4) & ")"

                                                    cmd.ExecuteNonQuery()

                                                Else
                                                    reader.Close()

                                                    cmd.CommandText = "update blood set KettoNum='" _
                                                        & MidB(Buff, 28, 10) & _
                                                        "',BaName='" & MidB(Buff, 39, 36).Replace("""", "").Trim.Replace("'", "''") _
                                                        & "' where bloodnum='" & BloodNum & "'"
                                                    cmd.ExecuteNonQuery()
                                                End If
                                        End Select

                                    Case "BN"
                                        Dim OwnnerCd As String

                                        OwnnerCd = MidB(Buff, 12, 6)

                                        Sts("更新 " & RecType & OwnnerCd)
                                        Select Case DataNo
                                            Case "0"
                                                cmd.CommandText = "delete from ownner where ownnercd='" & OwnnerCd & "'"
                                                cmd.ExecuteNonQuery()

                                            Case Else

                                                cmd.CommandText = "insert or replace into ownner(OwnnerCd,OwnnerNm) values('" & _
                                                    OwnnerCd & _
                                                    "','" & MidB(Buff, 82, 64).Replace("'", "''").Trim & _
                                                    "')"

                                                cmd.ExecuteNonQuery()

                                        End Select

                                    Case "HR"
                                        RID = Mid(Buff, 12, 16)
                                        RDate = Mid(Buff, 12, 8)
                                        JoCd = Mid(Buff, 20, 2)
                                        SS = Buff

                                        Sts("更新 " & RecType & RID)
                                        Select Case DataNo
                                            ' Same payout deletes as in GetRT, applied here during
                                            ' the stored-data build.
                                            Case "0", "9"

                                                cmd.CommandText = "delete from tanres where RID='" & RID & "'"
                                                cmd.ExecuteNonQuery()

                                                cmd.CommandText = "delete from Fkres where RID='" & RID & "'"
                                                cmd.ExecuteNonQuery()

                                                cmd.CommandText = "delete from Wkres where RID='" & RID & "'"
                                                cmd.ExecuteNonQuery()

                                                cmd.CommandText = "delete from Urres where RID='" & RID & "'"
                                                cmd.ExecuteNonQuery()

                                                cmd.CommandText = "delete from Utres where RID='" & RID & "'"
                                                cmd.ExecuteNonQuery()

                                                cmd.CommandText = "delete from Trres where RID='" & RID & "'"
                                                cmd.ExecuteNonQuery()

                                                cmd.CommandText = "delete from Ttres where RID='" & RID & "'"
                                                cmd.ExecuteNonQuery()

                                            Case Else

                                                Dim cc As Integer
                                                Dim N As Integer

                                                ' The slot layouts and counts of these loops match
                                                ' the HR handling in GetRT.
                                                cc = 0
                                                For N = 103 To 141 Step 13
                                                    If Val(MidB(SS, N, 2)) = 0 Then Exit For
                                                    cc = cc + 1
                                                    cmd.CommandText = "insert or replace into Tanres(RID_U,RID,RDate,JoCd,RaceNum,UBan,TanHt,Nk,Ord) values('" & _
                                                        MidB(SS, 12, 16) & MidB(SS, N, 2) & _
                                                        "','" & MidB(SS, 12, 16) & _
                                                        "','" & MidB(SS, 12, 8) & _
                                                        "','" & MidB(SS, 20, 2) & _
                                                        "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                        MidB(SS, N, 2) & "'," & _
                                                        Val(MidB(SS, N + 2, 9)).ToString & "," & _
                                                        Val(MidB(SS, N + 2 + 9, 2)).ToString & "," & _
                                                        cc.ToString & ")"

                                                    cmd.ExecuteNonQuery()
                                                Next

                                                cc = 0
                                                For N = 142 To 206 Step 13
                                                    If Val(MidB(SS, N, 2)) = 0 Then Exit For
                                                    cc = cc + 1
                                                    cmd.CommandText = "insert or replace into Fkres(RID_U,RID,RDate,JoCd,RaceNum,UBan,FkHt,Nk,Ord) values('" & _
                                                        MidB(SS, 12, 16) & MidB(SS, N, 2) & _
                                                        "','" & MidB(SS, 12, 16) & _
                                                        "','" & MidB(SS, 12, 8) & _
                                                        "','" & MidB(SS, 20, 2) & _
                                                        "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                        MidB(SS, N, 2) & "'," & _
                                                        Val(MidB(SS, N + 2, 9)).ToString & "," & _
                                                        Val(MidB(SS, N + 2 + 9, 2)).ToString & "," & _
                                                        cc.ToString & ")"

                                                    cmd.ExecuteNonQuery()
                                                Next

                                                cc = 0
                                                For N = 207 To 245 Step 13
                                                    If Val(MidB(SS, N, 2)) = 0 Then Exit For
                                                    cc = cc + 1
                                                    cmd.CommandText = "insert or replace into Wkres(RID,RDate,JoCd,RaceNum,KBan,WkHt,Nk,Ord) values('" & _
                                                        MidB(SS, 12, 16) & _
                                                        "','" & MidB(SS, 12, 8) & _
                                                        "','" & MidB(SS, 20, 2) & _
                                                        "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                        MidB(SS, N, 2) & "'," & _
                                                        Val(MidB(SS, N + 2, 9)).ToString & "," & _
                                                        Val(MidB(SS, N + 2 + 9, 2)).ToString & "," & _
                                                        cc.ToString & ")"

                                                    cmd.ExecuteNonQuery()

                                                Next

                                                cc = 0
                                                For N = 246 To 293 Step 16
                                                    If Val(MidB(SS, N, 4)) = 0 Then Exit For
                                                    cc = cc + 1
                                                    cmd.CommandText = "insert or replace into Urres(RID,RDate,JoCd,RaceNum,KBan,UrHt,Nk,Ord) values('" & _
                                                        MidB(SS, 12, 16) & _
                                                        "','" & MidB(SS, 12, 8) & _
                                                        "','" & MidB(SS, 20, 2) & _
                                                        "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                        MidB(SS, N, 4) & "'," & _
                                                        Val(MidB(SS, N + 4, 9)).ToString & "," & _
                                                        Val(MidB(SS, N + 4 + 9, 3)).ToString & "," & _
                                                        cc.ToString & ")"

                                                    cmd.ExecuteNonQuery()

                                                Next

                                                cc = 0
                                                For N = 294 To 405 Step 16
                                                    If Val(MidB(SS, N, 4)) = 0 Then Exit For
                                                    cc = cc + 1
                                                    cmd.CommandText = "insert or replace into Wdres(RID,RDate,JoCd,RaceNum,KBan,WdHt,Nk,Ord) values('" & _
                                                        MidB(SS, 12, 16) & _
                                                        "','" & MidB(SS, 12, 8) & _
                                                        "','" & MidB(SS, 20, 2) & _
                                                        "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                        MidB(SS, N, 4) & "'," & _
                                                        Val(MidB(SS, N + 4, 9)).ToString & "," & _
                                                        Val(MidB(SS, N + 4 + 9, 3)).ToString & "," & _
                                                        cc.ToString & ")"

                                                    cmd.ExecuteNonQuery()

                                                Next


                                                cc = 0
                                                For N = 454 To 549 Step 16
                                                    If Val(MidB(SS, N, 4)) = 0 Then Exit For
                                                    cc = cc + 1
                                                    cmd.CommandText = "insert or replace into Utres(RID,RDate,JoCd,RaceNum,KBan,UtHt,Nk,Ord) values('" & _
                                                        MidB(SS, 12, 16) & _
                                                        "','" & MidB(SS, 12, 8) & _
                                                        "','" & MidB(SS, 20, 2) & _
                                                        "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                        MidB(SS, N, 4) & "'," & _
                                                        Val(MidB(SS, N + 4, 9)).ToString & "," & _
                                                        Val(MidB(SS, N + 4 + 9, 3)).ToString & "," & _
                                                        cc.ToString & ")"

                                                    cmd.ExecuteNonQuery()

                                                Next


                                                cc = 0
                                                For N = 550 To 603 Step 18
                                                    If Val(MidB(SS, N, 6)) = 0 Then Exit For
                                                    cc = cc + 1
                                                    cmd.CommandText = "insert or replace into Trres(RID,RDate,JoCd,RaceNum,KBan,TrHt,Nk,Ord) values('" & _
                                                        MidB(SS, 12, 16) & _
                                                        "','" & MidB(SS, 12, 8) & _
                                                        "','" & MidB(SS, 20, 2) & _
                                                        "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                        MidB(SS, N, 6) & "'," & _
                                                        Val(MidB(SS, N + 6, 9)).ToString & "," & _
                                                        Val(MidB(SS, N + 6 + 9, 3)).ToString & "," & _
                                                        cc.ToString & ")"

                                                    cmd.ExecuteNonQuery()

                                                Next

                                                cc = 0
                                                For N = 604 To 717 Step 19
                                                    If Val(MidB(SS, N, 6)) = 0 Then Exit For
                                                    cc = cc + 1
                                                    cmd.CommandText = "insert or replace into Ttres(RID,RDate,JoCd,RaceNum,KBan,TtHt,Nk,Ord) values('" & _
                                                        MidB(SS, 12, 16) & _
                                                        "','" & MidB(SS, 12, 8) & _
                                                        "','" & MidB(SS, 20, 2) & _
                                                        "'," & Val(MidB(SS, 26, 2)).ToString & ",'" & _
                                                        MidB(SS, N, 6) & "'," & _
                                                        Val(MidB(SS, N + 6, 9)).ToString & "," & _
                                                        Val(MidB(SS, N + 6 + 9, 4)).ToString & "," & _
                                                        cc.ToString & ")"

                                                    cmd.ExecuteNonQuery()

                                                Next


                                        End Select

                                    Case Else
                                        Sts("更新対象外 " & RecType & Mid(Buff, 12, 16))
                                        ' Unhandled record types are skipped after the status
                                        ' update.
                                        JV.JVSkip()
                                End Select

                        End Select

                        ' After every read, including the -1 and -3 cases, stop and error are
                        ' checked, so either one ends the loop after the current record.
                        CheckEvents()
                        If StopF = True Then
                            Exit Do
                        End If
                        If gErrMsg <> "" Then
                            Exit Do
                        End If
                    Loop
                End Using

                ' The final commit also runs after a stop or an error, so records already applied
                ' in the current file are kept.
                TR.Commit()
                TR.Dispose()
            End If

            ' An error ends all passes; this pass's timestamp is not saved, so the next run starts
            ' from the previous one.
            If gErrMsg <> "" Then
                JV.JVClose()
                Exit For
            End If

            ' The first pass stores its timestamp in Last_RACE and Last_DIFF, the second in
            ' Last_Mast. Saving right away keeps the progress of an earlier pass if a later one
            ' fails.
            If LastFileTimestamp IsNot Nothing Then
                If i = 1 Then
                    My.Settings.Last_RACE = LastFileTimestamp
                    My.Settings.Last_DIFF = LastFileTimestamp
                Else
                    My.Settings.Last_Mast = LastFileTimestamp
                End If

                My.Settings.Save()
            End If

            JV.JVClose()

            ' The stop check comes after the save, so a pass interrupted by a stop still records
            ' its timestamp.
            If StopF Then
                Exit For
            End If
        Next

        Sts("")
        CloseDB()

        ' Reached on both success and stop, unlike the early returns above.
        PutReg("DBInfo", "End", "1", "")

        If gErrMsg <> "" Then
            Sts("中止")
            LogPut("DB構築 データ更新エラー" & gErrMsg, True)
            Return False
        Else
            If StopF = False Then
                If LastFileTimestamp IsNot Nothing Then
                    TmpLastDt = LastFileTimestamp
                End If

                If My.Settings.DB_Mode <> 1 Then
                    ' RAMin is written only for the two-pass build, from the day part of the
                    ' now-updated Last_RACE.
                    PutReg("DBInfo", "RAMin", Mid(My.Settings.Last_RACE, 1, 8), "")
                End If

                Return True
            Else
                Sts("中止")
                LogPut("DB構築 ユーザによる中止", True)
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Opens the YSCH stream from the day after Last_Kaisai, waits for any download, and applies YS
    ''' records to the kaisai table of dbKaisai. No data (-1) and -504 return True but leave gErrMsg
    ''' set. On full success Last_Kaisai becomes today and the settings are saved.
    ''' </summary>
    Private Function GetKaisai(ByVal Dt As String) As Boolean

        tmrJVStatus.Enabled = False


        gErrMsg = ""
        Dim rc As Integer

        rc = JV.JVInit("UNKNOWN")
        If rc < 0 Then
            gErrMsg = "JV-Linkエラー " & rc.ToString
            Return False
        End If

        Dim FileCnt As Integer
        Dim DLCount As Integer

        Dim LastFileTimestamp As String = "00000000000000"

        gErrMsg = ""

        RetCnt = 0

        ' "/" is removed from Last_Kaisai and "235959" appended, so a stored "yyyy/MM/dd" becomes
        ' a 14-character yyyyMMdd235959 timestamp at the end of that day.
        rc = JV.JVOpen("YSCH", My.Settings.Last_Kaisai.Replace("/", "") & "235959", 1, DLCount, FileCnt, LastFileTimestamp)

        If rc = -1 Then
            '該当データなし
            gErrMsg = "該当データなし"
            Try
                JV.JVClose()
            Catch ex As Exception
            End Try
            Return True
        ElseIf rc = -504 Then
            'メンテナンス中
            gErrMsg = "サーバメンテナンス中"
            Try
                JV.JVClose()
            Catch ex As Exception
            End Try
            Return True
        ElseIf rc < 0 Then
            gErrMsg = rc.ToString
            Try
                JV.JVClose()
            Catch ex As Exception
            End Try
            Return False
        End If
        rc = -1
        StopF = False

        gErrMsg = ""
        If FileCnt <> 0 Then
            Sts("ダウンロード中")

            DLMax = FileCnt
            DLSts = FileCnt
            StopF = False

            tmrJVStatus.Enabled = True

            ' Same busy wait as in InitDB; the timer tick is the only thing that moves DLSts.
            Do While DLSts > 0
                System.Windows.Forms.Application.DoEvents()
                If StopF Then
                    DLSts = -999
                    Exit Do
                End If
            Loop

            tmrJVStatus.Enabled = False

            If DLSts = -999 Then
                gErrMsg = "開催ダウンロード中止"
                Sts("中止")
                JV.JVClose()
                Return False
            ElseIf DLSts < 0 Then
                gErrMsg = DLSts.ToString
                Sts("開催ダウンロードエラー " & gErrMsg)
                JV.JVClose()
                Return False
            End If
        End If

        gErrMsg = ""

        Dim rS As String
        Dim Buff As String

        ' Calendar records are read into a 382-character buffer, smaller than the 1272 used for
        ' race data.
        Buff = Space(382)

        Dim RID As String

        Dim JoCd As String

        Dim RecType As String
        Dim DataNo As String

        rS = ""

        OpenDB("dbKaisai", False)

        ' The transaction and the loop run only if gErrMsg is still empty after OpenDB.
        If gErrMsg = "" Then
            Dim TR As SQLiteTransaction

            TR = aDB.BeginTransaction
            Using cmd As SQLiteCommand = New SQLiteCommand(aDB)

                gErrMsg = ""
                Do While True

                    'JV-Dataを読み込む
                    rc = JV.JVRead(Buff, 382, rS)

                    Select Case rc
                        Case 0
                            Exit Do
                        Case -1
                            ' rc = -1 なら次のファイル処理へ, ファイル交代

                        Case -3
                            ' rc = -3 なら読み込み中（ダウンロード中）
                            Sts("ダウンロードスレッド完了待ち")

                            RetCnt = RetCnt + 1
                            If RetCnt > 30 Then
                                gErrMsg = "データ更新エラー(タイムアウト) " & rc.ToString
                                Exit Do
                            Else
                                System.Threading.Thread.Sleep(300)
                                System.Windows.Forms.Application.DoEvents()
                            End If
                        Case -999 To -4
                            ' rc <= -4 ならエラー
                            gErrMsg = "データ更新エラー " & rc.ToString
                            Exit Do
                        Case Else
                            ' Else, rc > 0 なら正常
                            ' Bufを処理する

                            Sts(rS)

                            RecType = Mid(Buff, 1, 2)
                            DataNo = Mid(Buff, 3, 1)

                            Select Case RecType
                                Case "YS"
                                    RID = Mid(Buff, 12, 8)
                                    JoCd = Mid(Buff, 20, 2)

                                    Sts("開催更新 " & RID)

                                    ' Data number 0 deletes the row for that day and course; any
                                    ' other number upserts it with Kbn set to the data number.
                                    If DataNo = "0" Then
                                        cmd.CommandText = "delete from  Kaisai where KaisaiDt='" & RID & "' and JoCd='" & JoCd & "'"
                                    Else
                                        cmd.CommandText = "insert or replace into Kaisai(KaisaiDt,JoCd,Kbn) values('" & RID & "','" & JoCd & "','" & DataNo & "')"
                                    End If
                                    cmd.ExecuteNonQuery()
                                Case Else
                                    JV.JVSkip()
                            End Select

                    End Select

                    ' Checked after each read, so a stop still commits what was applied and
                    ' returns False below.
                    If StopF Then Exit Do
                Loop
            End Using
            TR.Commit()
            TR.Dispose()
        End If

        JV.JVClose()

        If gErrMsg <> "" Then
            CloseDB()

            Return False
        End If

        If StopF Then
            CloseDB()
            Return False
        Else
            ' Set only on a complete run, so the next call starts from the end of today.
            My.Settings.Last_Kaisai = Format(Now, "yyyy/MM/dd")
            CloseDB()
            My.Settings.Save()
            Return True
        End If

    End Function

    ''' <summary>
    ''' Converts the status value into DLSts for the wait loops. For example, with DLMax 10 and a
    ''' status of 4, DLSts becomes 6 and the label shows 4/10; a status equal to DLMax sets 0, and a
    ''' negative status is copied through unchanged.
    ''' </summary>
    Private Sub tmrJVStatus_Tick(sender As Object, e As EventArgs) Handles tmrJVStatus.Tick
        '複数実行して状況を把握
        Dim JVStatus As Integer

        JVStatus = JV.JVStatus

        If JVStatus < 0 Then
            DLSts = JVStatus
            Exit Sub
        End If

        If JVStatus = DLMax Then
            DLSts = 0
            Exit Sub
        End If

        Sts("ダウンロード中" & JVStatus.ToString & "/" & DLMax.ToString)

        DLSts = DLMax - JVStatus

    End Sub

    ''' <summary>
    ''' Applies YS records from an already opened session to kaisai, in the same way as GetKaisai's
    ''' loop but without JVInit, an open call or a download wait. Every return code other than 0 and
    ''' -1, negative ones included, goes to the record branch. After a stop it returns False without
    ''' CloseDB or saving the settings.
    ''' </summary>
    Private Function DLKaiRead() As Boolean

        Dim RecType As String
        Dim DataNo As String

        Dim RID As String
        Dim JoCd As String

        Dim rc As Integer

        Dim Buff As String
        Dim rS As String

        Buff = Space(382)

        rS = ""
        rc = 0

        OpenDB("dbKaisai", False)

        Dim TR As SQLiteTransaction

        TR = aDB.BeginTransaction
        Using cmd As SQLiteCommand = New SQLiteCommand(aDB)

            Do While True

                'JV-Dataを読み込む
                rc = JV.JVRead(Buff, 382, rS)

                Select Case rc
                    Case 0
                        Exit Do
                    Case -1
                        ' rc = -1 なら次のファイル処理へ, ファイル交代

                    Case Else
                        ' Bufを処理する

                        Sts(rS)

                        RecType = Mid(Buff, 1, 2)
                        DataNo = Mid(Buff, 3, 1)

                        Select Case RecType
                            Case "YS"
                                RID = Mid(Buff, 12, 8)
                                JoCd = Mid(Buff, 20, 2)

                                Sts("開催更新 " & RID)

                                If DataNo = "0" Then
                                    cmd.CommandText = "delete from  Kaisai where KaisaiDt='" & RID & "' and JoCd='" & JoCd & "'"
                                Else
                                    cmd.CommandText = "insert or replace into Kaisai(KaisaiDt,JoCd,Kbn) values('" & RID & "','" & JoCd & "','" & DataNo & "')"
                                End If
                                cmd.ExecuteNonQuery()
                            Case Else
                                JV.JVSkip()
                        End Select

                End Select

                If StopF Then Exit Do
            Loop
        End Using

        TR.Commit()
        TR.Dispose()
        JV.JVClose()

        If StopF = False Then
            My.Settings.Last_Kaisai = Format(Now, "yyyy/MM/dd")
            CloseDB()
            My.Settings.Save()
            Return True

        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Besides updating the label, it calls CheckEvents. The record loops of GetRT, GetRTJ and
    ''' GetRtOdds call Sts for each record, so this is their regular chance to process messages
    ''' outside the -3 waits.
    ''' </summary>
    Private Sub Sts(ByVal msg As String)
        LbSts.Text = msg
        CheckEvents()
    End Sub

    ''' <summary>
    ''' Strips "/" from Dt, so "yyyy/MM/dd" becomes yyyyMMdd, and returns True when kaisai has any
    ''' row for that day with Kbn other than '9'. It also returns False when OpenDB fails.
    ''' </summary>
    Private Function KaisaiChk(ByVal Dt As String) As Boolean

        If OpenDB("dbKaisai", True) = False Then
            Return False
        End If

        Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
            cmd.CommandText = "select * from kaisai where kaisaidt=@dt and Kbn<>'9'"
            cmd.Parameters.AddWithValue("@dt", Dt.Replace("/", ""))
            Dim rd As SQLiteDataReader = cmd.ExecuteReader(CommandBehavior.SingleResult)
            KaisaiChk = rd.HasRows
            rd.Close()
        End Using

        CloseDB()

    End Function

    ''' <summary>
    ''' 文字列の指定位置から末尾までを、バイト単位で返します。
    ''' </summary>
    ''' <param name="stTarget">元になる文字列。</param>
    ''' <param name="iStart">開始位置。</param>
    ''' <returns>開始位置から末尾までの文字列。</returns>
    Public Shared Function MidB(stTarget As String, iStart As Integer) As String
        ' Shift_JIS用のEncodingオブジェクトを取得
        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ' 指定された文字列をバイト配列に変換
        Dim targetArray As Byte() = sjisEnc.GetBytes(stTarget)

        ' Positions are 1-based byte offsets in the Shift_JIS encoding: for "ABCDE" with iStart 3,
        ' the bytes from index 2 with length 5 - 3 + 1 = 3 give "CDE". A double-byte character
        ' counts as two positions.
        Return sjisEnc.GetString(targetArray, _
            iStart - 1, _
            targetArray.Length - iStart + 1)
    End Function
    ''' <summary>
    ''' 文字列の指定位置から数えて、指定されたバイト数を返します。
    ''' </summary>
    ''' <param name="stTarget">元になる文字列。</param>
    ''' <param name="iStart">開始位置。</param>
    ''' <param name="iByteSize">バイト数。</param>
    ''' <returns>成功した場合、指定されたバイト数からなる文字列。</returns>
    Public Shared Function MidB(stTarget As String, iStart As Integer, iByteSize As Integer) As String
        ' Shift_JIS用のEncodingオブジェクトを取得
        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ' 指定された文字列をバイト配列に変換
        Dim targetArray As Byte() = sjisEnc.GetBytes(stTarget)

        ' This is why the record fields use MidB: offsets follow the fixed byte layout even after
        ' double-byte text. For example "ABCDE", 2, 3 gives "BCD". A range past the end of the
        ' byte array makes GetString throw.
        Return sjisEnc.GetString(targetArray, iStart - 1, iByteSize)
    End Function

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Same effect as Button1: it only raises StopF for the loops to notice.
        StopF = True

    End Sub

    ''' <summary>
    ''' Navigates to url and waits up to tOt milliseconds for DocumentCompleted, a browser that is
    ''' no longer busy and ReadyState Complete, or until kWd shows up in the body text or EndF is
    ''' set. Only the timeout returns False.
    ''' </summary>
    Private Function NaviW(Optional url As String = "", Optional tOt As Integer = 120000, Optional kWd As String = "") _
        As Boolean
        Dim StpW As New Stopwatch
        Dim flg As Boolean
        Dim rtn As Boolean
        Dim iDoc As HtmlDocument

        flg = False
        StpW.Reset()
        rtn = True
        NavF = False

        ' When a keyword is given, the old page is blanked first, so text left over from the
        ' previous page cannot satisfy the keyword check at once.
        If kWd <> "" Then
            If WebB.Document IsNot Nothing Then
                WebB.Document.Body.InnerText = ""
            End If
            WebB.Navigate("about:blank")
        End If

        If url <> "" Then
            WebB.Navigate(New Uri(url))
        End If

        StpW.Start()
        iDoc = WebB.Document
        ' flg becomes True only inside the loop, so at least one DoEvents pass runs before the
        ' completion test can succeed.
        Do Until flg And NavF And Not WebB.IsBusy And WebB.ReadyState = WebBrowserReadyState.Complete

            System.Windows.Forms.Application.DoEvents()
            flg = True

            ' Elapsed time covers the whole wait; with the default of 120000 ms the loop gives up
            ' after two minutes.
            If StpW.ElapsedMilliseconds >= tOt Then
                rtn = False
                Exit Do
            End If

            If kWd <> "" Then
                If WebB.Document IsNot Nothing Then
                    If WebB.Document IsNot Nothing Then
                        If WebB.Document.Body IsNot Nothing Then
                            If WebB.Document.Body.InnerText IsNot Nothing Then
                                ' The keyword exit leaves rtn True even if the page has not
                                ' finished loading.
                                If InStr(WebB.Document.Body.InnerText, kWd) > 0 Then
                                    Exit Do
                                End If
                            End If
                        End If

                    End If
                End If
            End If

            If EndF Then
                Exit Do
            End If

        Loop

        Return rtn

    End Function

    Private Sub WebB_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) _
    Handles WebB.DocumentCompleted
        ' Only sets the flag; NaviW also checks IsBusy and ReadyState, because this event can fire
        ' before the whole page is done.
        NavF = True

    End Sub


    ''' <summary>
    ''' Opens the page for one race through NaviW, walks all page elements from the table whose
    ''' class matches, and collects per-row cells: the 2nd cell gives the horse number, the 4th a
    ''' message, and the 5th a letter turned into a point. Each number found is written to chokyo
    ''' under RID plus a two-digit number. A page with no rows sets gErrMsg but still returns True;
    ''' only a navigation timeout returns False.
    ''' </summary>
    Private Function WebGet(ByVal RID As String, ByVal cmd As SQLiteCommand) As Boolean

        Dim URL As String
        Dim hD As HtmlDocument

        Dim x As String

        Dim RT As SortedList(Of Integer, String)
        Dim RTMsg As SortedList(Of Integer, String)

        Dim Num As Integer

        Dim xx As HtmlElement
        Dim CheckF As Boolean
        Dim LP As Integer
        Dim BNM As Integer

        ' The page id uses characters 1-4 and 9-16 of the race id, so "AAAABBBBCCCCDDDD" gives
        ' "AAAACCCCDDDD".
        x = Mid(RID, 1, 4) & Mid(RID, 9, 8)

        URL = "http://race.netkeiba.com/?pid=race&id=c" & x & "&mode=oikiri"

        gErrMsg = ""
        If NaviW(URL, 120000, "提供：デイリースポーツ") = False Then
            Return False
        End If

        hD = WebB.Document

        RT = New SortedList(Of Integer, String)
        RTMsg = New SortedList(Of Integer, String)

        LP = 0
        BNM = 0

        gErrMsg = ""

        CheckF = False
        ' hD.All lists elements in document order; a TR element resets the cell count so LP
        ' numbers the cells within each row.
        For Each xx In hD.All
            ' CheckF stays True once the table is found, so cells of any later table before the
            ' keyword are counted too.
            If xx.GetAttribute("classname") = "race_table_01 nk_tb_common" Then
                CheckF = True
                LP = 0
            End If

            If CheckF Then
                If xx.TagName = "TD" Then
                    LP += 1
                    Select Case LP
                        Case 2
                            ' CInt throws when the second cell is not numeric. BNM keeps its value
                            ' across rows until the next second cell replaces it.
                            BNM = CInt(Nz(xx.InnerText))
                        Case 4
                            RTMsg(BNM) = Nz(xx.InnerText)
                        Case 5
                            RT(BNM) = Nz(xx.InnerText)
                            Select Case Nz(xx.InnerText)
                                ' Letters A to E become 5 down to 1; anything else, including an
                                ' empty cell, becomes 0.
                                Case "A"
                                    RT(BNM) = "5"

                                Case "B"
                                    RT(BNM) = "4"

                                Case "C"
                                    RT(BNM) = "3"

                                Case "D"
                                    RT(BNM) = "2"

                                Case "E"
                                    RT(BNM) = "1"

                                Case Else
                                    RT(BNM) = "0"

                            End Select
                    End Select
                ElseIf xx.TagName = "TR" Then
                    LP = 0
                End If
            End If
            ' The element whose whole text is the keyword ends the scan, so cells after it are
            ' ignored.
            If Nz(xx.InnerText).Trim = "提供：デイリースポーツ" Then
                Exit For
            End If

        Next

        If gErrMsg <> "" Then
            Return False
        End If

        If RT.Count > 0 Then
            For Each Num In RT.Keys
                cmd.CommandText = "insert or replace into chokyo(RID_U,Point,Msg) values(@ridu,@point,@msg)"
                cmd.Parameters.Clear()
                ' The key is the race id plus the horse number padded to two digits, for example
                ' number 7 gives RID & "07".
                cmd.Parameters.AddWithValue("@ridu", RID & Num.ToString("00"))
                ' RT holds only "0" to "5" after the mapping, so CInt cannot fail here.
                cmd.Parameters.AddWithValue("@point", CInt(RT(Num)))
                cmd.Parameters.AddWithValue("@msg", RTMsg(Num))
                cmd.ExecuteNonQuery()
            Next
        Else
            gErrMsg = "提供なし " & RID
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fills race_all.kyaku2 for rows where it is null, working through the already open aDB
    ''' without opening it. The value is 0 when the field size is unknown, 1 when any of c2, c3 or
    ''' c4 equals 1, and otherwise 2, 3 or 4 from c4 bucketed by field size.
    ''' </summary>
    Private Sub SetKyakuAll()

        Dim TR As SQLiteTransaction

        TR = aDB.BeginTransaction
        Using cmd As SQLiteCommand = New SQLiteCommand(aDB)
            Using cmd2 As SQLiteCommand = New SQLiteCommand(aDB)

                Sts("メンテナンス 読み込み中")
                ' The left join keeps entries that have no race_o row; their todate and tosu read
                ' as 0, which leads to Kyaku 0.
                cmd.CommandText = "select rid_u,todate,tosu,c2,c3,c4,kyaku2 from race_all as a left join race_o as b on a.rid=b.rid where a.kyaku2 is null"


                Dim CC As Integer
                Dim Kyaku As Integer

                Dim Num As Integer
                Dim CC2 As Integer
                Dim CC3 As Integer
                Dim CC4 As Integer

                Dim rd As SQLiteDataReader = cmd.ExecuteReader()

                CC = 0

                While rd.Read()
                    If Nz(rd!kyaku2) = "" Then
                        Kyaku = 0
                        ' todate is used first, with tosu as the fallback when todate is 0 or
                        ' empty.
                        Num = Val(Nz(rd!todate))
                        If Num = 0 Then
                            Num = Val(Nz(rd!tosu))
                        End If

                        If Num > 0 Then
                            CC2 = Val(Nz(rd!c2))
                            CC3 = Val(Nz(rd!c3))
                            CC4 = Val(Nz(rd!c4))

                            If CC2 = 1 OrElse CC3 = 1 OrElse CC4 = 1 Then
                                Kyaku = 1
                            Else

                                ' Field sizes come in pairs, and c4 falls into a low, middle or
                                ' high band. For example, size 12 with c4 = 6 gives 3, size 16
                                ' with c4 = 11 gives 4, and size 4, a size above 18, c4 = 0 or c4
                                ' above the size leaves 0.
                                Select Case Num

                                    Case 5, 6
                                        Select Case CC4
                                            Case 1, 2
                                                Kyaku = 2
                                            Case 3, 4
                                                Kyaku = 3
                                            Case 5, 6
                                                Kyaku = 4
                                        End Select
                                    Case 7, 8
                                        Select Case CC4
                                            Case 1, 2
                                                Kyaku = 2
                                            Case 3, 4, 5, 6
                                                Kyaku = 3
                                            Case 7, 8
                                                Kyaku = 4
                                        End Select
                                    Case 9, 10
                                        Select Case CC4
                                            Case 1, 2, 3
                                                Kyaku = 2
                                            Case 4, 5, 6, 7
                                                Kyaku = 3
                                            Case 8, 9, 10
                                                Kyaku = 4
                                        End Select
                                    Case 11, 12
                                        Select Case CC4
                                            Case 1, 2, 3, 4
                                                Kyaku = 2
                                            Case 5, 6, 7, 8
                                                Kyaku = 3
                                            Case 9, 10, 11, 12
                                                Kyaku = 4
                                        End Select
                                    Case 13, 14
                                        Select Case CC4
                                            Case 1, 2, 3, 4
                                                Kyaku = 2
                                            Case 5, 6, 7, 8, 9, 10
                                                Kyaku = 3
                                            Case 11, 12, 13, 14
                                                Kyaku = 4
                                        End Select
                                    Case 15, 16
                                        Select Case CC4
                                            Case 1, 2, 3, 4, 5
                                                Kyaku = 2
                                            Case 6, 7, 8, 9, 10
                                                Kyaku = 3
                                            Case 11, 12, 13, 14, 15, 16
                                                Kyaku = 4
                                        End Select
                                    Case 17, 18
                                        Select Case CC4
                                            Case 1, 2, 3, 4, 5, 6
                                                Kyaku = 2
                                            Case 7, 8, 9, 10, 11
                                                Kyaku = 3

                                            Case 12, 13, 14, 15, 16, 17, 18
                                                Kyaku = 4

                                        End Select

                                End Select
                            End If


                        End If

                        ' cmd2 performs the updates because cmd's reader is still open over the
                        ' result set.
                        cmd2.CommandText = "update race_all set kyaku2=" & Kyaku.ToString & " where rid_u='" & Nz(rd!rid_u) & "'"
                        cmd2.ExecuteNonQuery()

                        CC += 1
                        ' The transaction is committed and reopened after every 500001 updates to
                        ' limit its size.
                        If CC > 500000 Then
                            CC = 0
                            Sts("書き込み中")
                            TR.Commit()
                            TR = aDB.BeginTransaction            '一区切りでコミット
                        End If

                        Sts("メンテナンス3" & Nz(rd!rid_u))
                    End If
                    CheckEvents()

                End While
                rd.Close()
            End Using
        End Using

        ' Commits the rows updated since the last periodic commit.
        TR.Commit()

    End Sub

End Class
