' Shared startup, data-access and helper code for the application. Main reads the upper-cased
' command line. The GET:DBINFO mode records database details under the user registry and exits
' without any window; every other case fills the lookup lists from the master database, logs the
' start and runs frmMain. Database work goes through the shared aDB connection: OpenDB replaces it
' and reports failure through gErrMsg, and CloseDB closes it and clears it. MyBase64str converts
' text to and from Base64 through a chosen character encoding.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Data.SQLite
Imports Microsoft.Win32

Module mdlCommon
    Public Const SOFTID As String = "UNKNOWN"

    Public APNAME As String = "JVGET100"
    ''' <summary>
    ''' Holds the clock second at which CheckEvents last pumped messages.
    ''' </summary>
    Public gTime As Integer
    Public LDB As New SQLiteConnection
    ''' <summary>
    ''' The connection created by OpenDB on each call and closed and set to Nothing by CloseDB.
    ''' </summary>
    Public aDB As SQLiteConnection
    ''' <summary>
    ''' Cleared at the start of OpenDB and filled only when opening or attaching fails.
    ''' </summary>
    Public gErrMsg As String = ""
    ''' <summary>
    ''' Code-to-name lookups filled by InitSL from the master tables; slSD is filled with fixed
    ''' values instead.
    ''' </summary>
    Public slJo As New SortedList(Of String, String)
    Public slKind As New SortedList(Of String, String)
    Public slJoken As New SortedList(Of String, String)
    Public slSD As New SortedList(Of String, String)
    Public slTrack As New SortedList(Of String, String)

    Public JobNo As String
    Public TraCnt As Integer

    Private Declare Function GetInputState Lib "USER32" () As Integer

    ''' <summary>
    ''' Starts with four blanks so that indexes 0 to 3 exist even when no command line is given;
    ''' otherwise it holds the comma-split, upper-cased arguments.
    ''' </summary>
    Public CmdParam() As String = {"", "", "", ""}
    Public slImgList As New SortedList(Of String, String)
    Public slImgListID As New SortedList(Of String, String)

    Public pFrom As String = ""
    Public pTo As String = ""


    Sub Main()
        Application.EnableVisualStyles()
        ' A fresh user settings file starts with IsUpdated at 0, so Reset writes the defaults in
        ' once (Mono has no previous version to upgrade from: its Upgrade saves every value blank).
        ' The flag is then saved as 1 so later starts skip this.
        If My.Settings.IsUpdated = 0 Then
            My.Settings.Reset()
            My.Settings.IsUpdated = 1
            My.Settings.Save()
        End If

        ' JobNo is a String, so this stores the text "-1".
        JobNo = -1
        Dim Cmd As String = UCase(Command)
        If Cmd <> "" Then
            CmdParam = Split(Cmd, ",")
            ' Only GET:DBINFO does anything here; the other listed modes, and unknown ones, fall
            ' through to normal startup with CmdParam kept as split.
            Select Case CmdParam(0)
                Case "GET:DBINFO"
                    SetDbInfo()
                    Exit Sub
                Case "GET:KAISAI"
                Case "GET:NEXTJV"
                Case "INITIAL"
                Case "RT"
                Case "CHO"
                Case "CHO2"
                Case "PREPAT"
            End Select


        End If
        InitSL()
        LogPut(APNAME & " システム起動")
        Application.Run(frmMain)
        Exit Sub

    End Sub


    ''' <summary>
    ''' Records the database folder and the first and last race date held in race_o under the
    ''' DBInfo key.
    ''' </summary>
    Private Sub SetDbInfo()
        PutReg("DBInfo", "DBPath", DBPath())
        ' BaseDb is opened read-only, and OpenDB also attaches the other databases to it.
        If OpenDB("BaseDb", True) = False Then
            LogPut("SetDbInfo " & gErrMsg, True)
            Exit Sub
        End If
        Using cmd As New SQLiteCommand(aDB)
            ' The minimum and maximum are string comparisons of the first eight characters of rid.
            ' On an empty table the aggregate still returns one row of NULLs, which Nz turns into
            ' empty strings.
            cmd.CommandText = "select min(substr(rid,1,8)) as ramin,max(substr(rid,1,8)) as ramax from race_o"
            Dim rd As SQLiteDataReader = cmd.ExecuteReader
            If rd.Read Then
                PutReg("DBInfo", "RAMin", Nz(rd!ramin))
                PutReg("DBInfo", "RAMax", Nz(rd!ramax))
            End If
            rd.Close()
        End Using
        CloseDB()
    End Sub
    Public Sub InitSL()
        Dim rd As SQLiteDataReader

        If OpenDB("dbMaster") = False Then
            LogPut("InitSL " & gErrMsg, True)
            Exit Sub
        End If
        Using cmd As New SQLiteCommand(aDB)
            cmd.CommandText = "select * from jo_mst"
            rd = cmd.ExecuteReader
            slJo.Clear()
            While rd.Read
                ' Assigning through the indexer adds or replaces, so a duplicate code keeps the
                ' last row read instead of throwing.
                slJo(rd("jocd").ToString) = rd("Joname").ToString
            End While
            rd.Close()

            cmd.CommandText = "select * from kind_mst"
            rd = cmd.ExecuteReader
            slKind.Clear()
            While rd.Read
                slKind(rd("Kindcd").ToString) = rd("Kindname6").ToString
            End While
            rd.Close()

            cmd.CommandText = "select * from joken_mst"
            rd = cmd.ExecuteReader
            slJoken.Clear()
            While rd.Read
                slJoken(rd("jokencd").ToString) = rd("jokenname").ToString
            End While
            rd.Close()
            slSD.Clear()
            slSD("1") = "芝"
            slSD("2") = "ダート"
            slSD("3") = "障害"
            cmd.CommandText = "select * from track_mst"
            rd = cmd.ExecuteReader
            slTrack.Clear()
            While rd.Read
                ' Stores the raw sd code for each track; slSD gives names for the codes "1" to
                ' "3".
                slTrack(rd("trackcd").ToString) = rd("sd").ToString
            End While
            rd.Close()

        End Using
    End Sub

    ''' <summary>
    ''' Pumps the message queue only when input is pending or the clock second has changed, so long
    ''' loops stay responsive about once a second without calling DoEvents on every pass. Example:
    ''' if gTime is 5, the second is still 5 and no input is waiting, it returns -1. A pump returns
    ''' 0, and an error is shown and returns -999.
    ''' </summary>
    Public Function CheckEvents() As Long
        Try
            If GetInputState() > 0 Or gTime <> Now.Second Then
                Application.DoEvents()
                gTime = Now.Second
                Return 0
            Else
                Return -1
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return -999
        End Try
    End Function

    ''' <summary>
    ''' Turns Nothing and DBNull into "" so that reader fields can be used directly as strings.
    ''' </summary>
    Public Function Nz(ByVal msg As Object) As String
        If msg Is Nothing Then Return ""
        If msg Is DBNull.Value Then Return ""
        Return msg.ToString
    End Function

    Public Function Mz(ByVal msg As String) As String
        If msg Is Nothing Then Return ""
        Return msg
    End Function

    ''' <summary>
    ''' Rows.Count is read once, then row 0 is removed that many times. Any removal that throws is
    ''' ignored and the loop goes on.
    ''' </summary>
    Public Sub DGClr(ByVal dg As DataGridView)
        If dg.Rows.Count > 0 Then
            Dim ii As Integer
            For ii = 0 To dg.Rows.Count - 1
                Try
                    'レコードの削除
                    dg.Rows.RemoveAt(0)
                Catch ex As Exception

                End Try
            Next
        End If
    End Sub

    Public Function GetFileNameFromPath(ByVal FNm As String) As String
        ' VB's = treats Nothing as "", so both empty and Nothing input return "" without reaching
        ' Path.
        If FNm = "" Then Return ("")
        Return Path.GetFileName(FNm)
    End Function

    Public Function GetDirFromPath(ByVal FNm As String) As String
        If FNm = "" Then Return ("")
        Return Path.GetDirectoryName(FNm)
    End Function

    Public Function GetFileNameNonExt(ByVal FNm As String) As String
        If FNm = "" Then Return ("")
        Return Path.GetFileNameWithoutExtension(FNm)
    End Function

    Public Function GetExtFromFile(ByVal FNm As String) As String
        If FNm = "" Then Return ("")
        Return Path.GetExtension(FNm)
    End Function



    Public Function AppPath() As String
        AppPath = Application.StartupPath
    End Function

    ''' <summary>
    ''' The InStr check is case-sensitive. A startup path containing "Release" uses the configured
    ''' DBPath0; any other path uses the DB folder under the startup directory.
    ''' </summary>
    Public Function DBPath() As String
        If InStr(AppPath, "Release") > 0 Then
            DBPath = My.Settings.DBPath0
        Else
            DBPath = AppPath() & "\DB"
        End If
    End Function


    Public Sub PutReg(ByVal subKey As String, ByVal rKey As String, ByVal rDat As String, Optional ByVal GAppName As String = "")
        ' The key is HKCU\Software\BrameTec\<GAppName or APNAME>[\subKey]. CreateSubKey creates
        ' any missing levels.
        Dim RegkeySW As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" _
           & "BrameTec\" & IIf(GAppName = "", APNAME, GAppName).ToString & IIf(subKey = "", "", "\" & subKey).ToString)
        RegkeySW.SetValue(rKey, rDat)
        RegkeySW.Close()
    End Sub

    Public Function GetReg(ByVal subKey As String, ByVal rKey As String, Optional ByVal GAppName As String = "") As String
        ' Opens the key read-only. A missing key returns "" here, and a missing value returns the
        ' "" default passed to GetValue.
        Dim RegkeySW As RegistryKey = Registry.CurrentUser.OpenSubKey( _
            "Software\" & "BrameTec\" & IIf(GAppName = "", APNAME, GAppName).ToString & IIf(subKey = "", "", "\" & subKey).ToString, False)
        Dim Str As String
        If RegkeySW Is Nothing Then
            Return ""
        End If
        Str = RegkeySW.GetValue(rKey, "")
        RegkeySW.Close()
        Return Str
    End Function

    ''' <summary>
    ''' Appends one line to APNAME.log in the startup folder: a timestamp, then " [ERR] " or a
    ''' single space, then the message. Write errors are swallowed so logging never throws to the
    ''' caller.
    ''' </summary>
    Public Sub LogPut(ByVal msg As String, Optional ByVal ErrF As Boolean = False)
        Try
            Using sw As New StreamWriter(AppPath() & "\" & APNAME & ".log", True)
                sw.WriteLine(Now.ToString("yyyy/MM/dd HH:mm:ss") & IIf(ErrF, " [ERR] ", " ").ToString & msg)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds DBPath\DBName.db. It returns False with gErrMsg set if the open or any attach fails,
    ''' and True otherwise.
    ''' </summary>
    Public Function OpenDB(Optional ByVal DBName As String = "", Optional ByVal ROnly As Boolean = False) As Boolean
        gErrMsg = ""

        aDB = New SQLiteConnection

        'データソースの設定
        If ROnly Then
            aDB.ConnectionString = "Data Source=" & DBPath() & "\" & DBName & ".db;MultipleActiveResultSets=True;ReadOnly=True"
        Else
            aDB.ConnectionString = "Data Source=" & DBPath() & "\" & DBName & ".db;MultipleActiveResultSets=True"
        End If
        Try
            aDB.Open()
            If DBName = "BaseDb" Then
                Using cmd As New SQLiteCommand(aDB)
                    ' Single quotes in the folder path are doubled so the SQL string literal stays
                    ' valid. Each database is attached under its own name as the schema prefix.
                    cmd.CommandText = "attach '" & Replace(DBPath(), "'", "''") & "\dbRA.db' as dbRA"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "attach '" & Replace(DBPath(), "'", "''") & "\dbSE.db' as dbSE"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "attach '" & Replace(DBPath(), "'", "''") & "\dbMaster.db' as dbMaster"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "attach '" & Replace(DBPath(), "'", "''") & "\dbKaisai.db' as dbKaisai"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "attach '" & Replace(DBPath(), "'", "''") & "\dbHr.db' as dbHr"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "attach '" & Replace(DBPath(), "'", "''") & "\dbTF.db' as dbTF"
                    cmd.ExecuteNonQuery()
                End Using
            End If
        Catch ex As Exception
            gErrMsg = "DBオープンエラー " & ex.Message
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' If aDB is already Nothing, this does nothing.
    ''' </summary>
    Public Sub CloseDB()
        If Not aDB Is Nothing Then
            aDB.Close()
            aDB = Nothing
        End If
    End Sub

End Module

''' <summary>
''' Encode turns the text into bytes with the named encoding, then into Base64, and Decode reverses
''' both steps. Both sides must use the same encoding name. Example: "ABC" in an ASCII-compatible
''' encoding gives bytes 41 42 43 hex, which encode to "QUJD".
''' </summary>
Public Class MyBase64str

    Private enc As System.Text.Encoding
    ''' <summary>
    ''' Encoding.GetEncoding throws if the name is not a known encoding.
    ''' </summary>
    Public Sub New(ByVal encStr As String)
        Me.enc = System.Text.Encoding.GetEncoding(encStr)
    End Sub
    Public Function Encode(ByVal str As String) As String
        Return System.Convert.ToBase64String(Me.enc.GetBytes(str))
    End Function
    Public Function Decode(ByVal str As String) As String
        Return Me.enc.GetString(System.Convert.FromBase64String(str))
    End Function
End Class
