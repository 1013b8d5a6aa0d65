Option Explicit On
Imports System.IO
Imports System.Data.SQLite

Module mdlCommon

    Public APNAME As String = "VERTEX"
    Public aDB As SQLiteConnection
    Public gErrMsg As String = ""
    ''' <summary>
    ''' The main window, set by FrmMain_Load. FrmDeba reads its grid and index dictionaries.
    ''' </summary>
    Public OFm As FrmMain

    ''' <summary>
    ''' One parameter set of the prediction. File1 and File2 name the ss0 columns of the two
    ''' scores, Bai scales the second, Point is the lowest sum kept, Dup keeps both horses of one
    ''' race, CpCut hides ranks up to CpCut plus the focus, and Jcc filters on a jockey change
    ''' (0 any, 1 same jockey, 2 changed).
    ''' </summary>
    Public Structure YInf
        Public File1 As String
        Public File2 As String
        Public Bai As Decimal
        Public Point As Integer
        Public Dup As Boolean
        Public CpCut As Integer
        Public Jcc As Integer
        Public Sub New(ByVal f1 As String, ByVal f2 As String, ByVal b As Decimal, ByVal p As Integer, ByVal d As Boolean, ByVal c As Integer, ByVal j As Integer)
            File1 = f1 : File2 = f2 : Bai = b : Point = p : Dup = d : CpCut = c : Jcc = j
        End Sub
    End Structure

    ''' <summary>
    ''' The fifteen parameter sets, keyed 1 to 15: 1-4 的中重視, 5-8 バランス, 9-15 回収重視.
    ''' </summary>
    Public ParamSet As New Dictionary(Of Integer, YInf) From {
        {1, New YInf("N1", "SS10", 1D, 100, False, 0, 0)},
        {2, New YInf("N1", "SS11", 1D, 100, False, 0, 1)},
        {3, New YInf("N2", "SS10", 1D, 100, False, 0, 0)},
        {4, New YInf("N3", "SS9", 1D, 100, False, 0, 0)},
        {5, New YInf("N1", "SS10", 1.5D, 120, False, 1, 0)},
        {6, New YInf("N2", "SS11", 1.5D, 120, False, 1, 0)},
        {7, New YInf("N3", "SS10", 1.5D, 120, True, 1, 1)},
        {8, New YInf("N1", "SS9", 1.5D, 120, False, 1, 2)},
        {9, New YInf("N1", "SS11", 2D, 150, False, 2, 0)},
        {10, New YInf("N2", "SS10", 2D, 150, False, 2, 0)},
        {11, New YInf("N3", "SS11", 2D, 150, True, 2, 0)},
        {12, New YInf("N1", "SS9", 2D, 150, False, 2, 1)},
        {13, New YInf("N2", "SS9", 2D, 150, False, 3, 2)},
        {14, New YInf("N3", "SS9", 2D, 150, False, 3, 0)},
        {15, New YInf("SS10", "SS11", 2D, 150, False, 3, 0)}
    }

    Private slJo As SortedList(Of String, String)

    Sub Main()
        Application.EnableVisualStyles()
        If OpenDB("BaseDb") = False Then
            MsgBox(gErrMsg, MsgBoxStyle.Critical, "VERTEX(体験版)")
            Exit Sub
        End If
        LogPut(APNAME & " システム起動")
        Application.Run(frmMain)
    End Sub

    Public Function Nz(ByVal msg As Object) As String
        If msg Is Nothing Then Return ""
        If msg Is DBNull.Value Then Return ""
        Return msg.ToString
    End Function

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
        If FNm = "" Then Return ("")
        Return Path.GetFileName(FNm)
    End Function

    Public Function AppPath() As String
        AppPath = Application.StartupPath
    End Function

    ''' <summary>
    ''' The folder of JVGet100.exe, which both programs are installed into.
    ''' </summary>
    Public Function JVPath() As String
        JVPath = AppPath()
    End Function

    Public Function DBPath() As String
        DBPath = JVPath() & "\DB"
    End Function

    Public Sub LogPut(ByVal msg As String, Optional ByVal ErrF As Boolean = False)
        Try
            Using sw As New StreamWriter(AppPath() & "\" & APNAME & ".log", True)
                sw.WriteLine(Now.ToString("yyyy/MM/dd HH:mm:ss") & IIf(ErrF, " [ERR] ", " ").ToString & msg)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Function JoNm(ByVal JoCd As String) As String
        If slJo Is Nothing Then
            slJo = New SortedList(Of String, String)
            Using cmd As New SQLiteCommand("select jocd,joname from jo_mst", aDB)
                Dim rd As SQLiteDataReader = cmd.ExecuteReader
                While rd.Read
                    slJo(rd("jocd").ToString) = rd("joname").ToString
                End While
                rd.Close()
            End Using
        End If
        If slJo.ContainsKey(JoCd) Then Return slJo(JoCd)
        Return ""
    End Function

    Public Function sdNm(ByVal sd As String) As String
        Select Case sd
            Case "1" : Return "芝"
            Case "2" : Return "ダート"
            Case "3" : Return "障害"
        End Select
        Return ""
    End Function

    Public Function IjoNm(ByVal IjoCd As String) As String
        Select Case IjoCd
            Case "1" : Return "取消"
            Case "2", "3" : Return "除外"
            Case "4" : Return "中止"
            Case "5" : Return "失格"
            Case "6" : Return "再騎"
            Case "7" : Return "降着"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Fore colour of frame numbers 1 to 8.
    ''' </summary>
    Public Function wkColor(ByVal WBan As String) As Color
        Select Case WBan
            Case "1", "5" : Return Color.Black
        End Select
        Return Color.White
    End Function

    ''' <summary>
    ''' Back colour of frame numbers 1 to 8.
    ''' </summary>
    Public Function wkColorB(ByVal WBan As String) As Color
        Select Case WBan
            Case "1" : Return Color.White
            Case "2" : Return Color.Black
            Case "3" : Return Color.Red
            Case "4" : Return Color.Blue
            Case "5" : Return Color.Yellow
            Case "6" : Return Color.Green
            Case "7" : Return Color.Orange
            Case "8" : Return Color.HotPink
        End Select
        Return Color.White
    End Function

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
                    For Each sDb As String In {"dbRA", "dbSE", "dbMaster", "dbKaisai", "dbHr", "dbTF"}
                        cmd.CommandText = "attach '" & Replace(DBPath(), "'", "''") & "\" & sDb & ".db' as " & sDb
                        cmd.ExecuteNonQuery()
                    Next
                End Using
            End If
        Catch ex As Exception
            gErrMsg = "DBオープンエラー " & ex.Message
            Return False
        End Try
        Return True
    End Function

    Public Sub CloseDB()
        If Not aDB Is Nothing Then
            aDB.Close()
            aDB = Nothing
        End If
    End Sub

End Module

''' <summary>
''' Orders grid rows by one column as DataGridView.Sort(column, direction) does on Windows: by
''' Comparer.Default on the cell values, equal rows kept in place. Mono's own sort takes any text
''' of digits for a number and subtracts two of them as Integer, which misorders race ids and the
''' cSort1 keys and throws.
''' </summary>
Public Class ColSort
    Implements IComparer
    Private ReadOnly Col As Integer
    Private ReadOnly Dir As Integer

    Public Sub New(ByVal column As DataGridViewColumn, ByVal direction As ComponentModel.ListSortDirection)
        Col = column.Index
        Dir = IIf(direction = ComponentModel.ListSortDirection.Ascending, 1, -1)
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim r As Integer = Comparer.Default.Compare(CType(x, DataGridViewRow).Cells(Col).Value, CType(y, DataGridViewRow).Cells(Col).Value)
        If r = 0 Then Return CType(x, DataGridViewRow).Index - CType(y, DataGridViewRow).Index
        Return Dir * r
    End Function
End Class
