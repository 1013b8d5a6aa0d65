' Startup and CSV export for the main form. On load it turns on double buffering for both grids,
' blocks header sorting on dg2, stores the form in OFm, and shows extra controls when admin.txt
' sits in the application folder. On first show it restores the saved size and fills the date
' combo from the rdate table. When the command line starts with OUT, it selects the given date,
' runs the export handler once for each cbAN entry, then closes the form. The export handler loads
' rows through LoadDeba and writes three CSV files for the selected date, with one line per group
' of rows.
Imports System.ComponentModel
Imports System.IO
Imports System.Data.SQLite
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LogPut("DG BUFFER", False)
        Dim pinfo As System.Reflection.PropertyInfo
        Dim dgType As Type = GetType(DataGridView)
        ' DoubleBuffered is not a public property of DataGridView, so it is reached through
        ' reflection with the NonPublic and Instance flags. The same PropertyInfo is then applied
        ' to both grids.
        pinfo = dgType.GetProperty( _
            "DoubleBuffered",
            Reflection.BindingFlags.Instance Or
            Reflection.BindingFlags.NonPublic
            )
        pinfo.SetValue(Me.dg, True, Nothing)
        pinfo.SetValue(Me.dg2, True, Nothing)

        LogPut("COL SORT", False)
        For Each ClmL As DataGridViewColumn In Me.dg2.Columns
            ClmL.SortMode = DataGridViewColumnSortMode.NotSortable

        Next

        LogPut("SET FM", False)
        OFm = Me

        LogPut("ADMIN", False)
        'admin.txt check
        If Dir(AppPath() & "\admin.txt") <> "" Then
            butPat.Visible = True
            dg2.Columns("dCPR").Visible = True
        End If
    End Sub

    Private Sub FrmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim a, b As Integer

        LogPut("SIZE", False)
        Me.Size = New Size(My.Settings.fWidth, My.Settings.fHeight)

        LogPut("INITCB", False)
        InitCb()
        ' An empty combo means InitCb found no rdate row dated 20150101 or later.
        If cbDt.Items.Count = 0 Then
            MsgBox("まず初期構築を行ってください。", MsgBoxStyle.Information, "VERTEX(体験版)")
        End If

        cb.SelectedIndex = 0

        cbAN.SelectedIndex = My.Settings.tbVal

        If Command() <> "" Then
            ' For example, "OUT,20150913,x" splits into three items. Only the first two items are
            ' read below.
            param = Command.Split(",")
        Else
            param = {""}
        End If


        Me.Refresh()
        'コマンドライン
        'arg = OUT,20150913,x              全部
        'arg = OUT,20150913,1
        'arg = OUT,20150913,1,2
        'arg = OUT,20150913,1,2,3
        Select Case param(0)
            Case "OUT"
                Dim fd As Boolean = False
                For a = 0 To cbDt.Items.Count - 1 'ハコ
                    ' Items are stored as yyyy/MM/dd, so removing the slashes turns "2015/09/13"
                    ' into "20150913" for the comparison. The Length check keeps a bare "OUT" from
                    ' indexing past the array.
                    If param.Length > 1 AndAlso cbDt.Items(a).ToString.Replace("/", "") = param(1) Then
                        cbDt.SelectedIndex = a
                        fd = True
                        Exit For
                    End If
                Next
                If fd = True Then
                    ' Every cbAN index is exported, whatever follows the date on the command line.
                    For b = 0 To cbAN.Items.Count - 1

                        cbAN.SelectedIndex = b
                        butDeba_Click(butDeba, New EventArgs)
                    Next
                End If
                ' The form closes even when no date matched and nothing was written.
                Me.Close()
        End Select
    End Sub

    Private Sub InitCb()

        Using oCmd As New SQLiteCommand(aDB)

            cbDt.Items.Clear()
            oCmd.CommandText = "select * from rdate order by dt desc"
            Dim lList As New List(Of String)
            LogPut("RS", False)
            Dim oDr As SQLiteDataReader = oCmd.ExecuteReader
            LogPut("WHILE", False)
            Do While oDr.Read
                ' lList skips duplicate dt values. The query sorts descending, so the combo lists
                ' the newest date first.
                If lList.Contains(Nz(oDr("dt"))) = False Then
                    If Nz(oDr("dt")) >= "20150101" Then
                        ' Format with "0000/00/00" inserts slashes into the number, so 20150913
                        ' becomes "2015/09/13". That text is parsed and then re-rendered as
                        ' yyyy/MM/dd.
                        cbDt.Items.Add(DateTime.Parse(Format(CInt(Nz(oDr("dt"))), "0000/00/00")).ToString("yyyy/MM/dd"))
                        lList.Add(Nz(oDr("dt")))
                    End If
                End If
            Loop
            oDr.Close()
            LogPut("WHEND", False)

            If cbDt.Items.Count > 0 Then
                LogPut("CBCHECK", False)
                cbDt.SelectedIndex = 0

                Dim a As String = Now.ToString("yyyy/MM/dd")
                Dim nxD As String = DateAdd(DateInterval.DayOfYear, 1, Now).ToString("yyyy/MM/dd")
                ' Tomorrow's match does not exit the loop, so a later match on today overrides it.
                ' With neither present, index 0 (the newest date) stays selected.
                For i As Integer = 0 To cbDt.Items.Count - 1
                    If cbDt.Items(i).ToString = nxD Then
                        cbDt.SelectedIndex = i
                    End If
                    If cbDt.Items(i).ToString = a Then
                        cbDt.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End Using

    End Sub

    Private Sub SetPBar(va As Integer)

        ' When va reaches the current Maximum, Maximum is first raised to va+1 so that setting
        ' Value stays in range, then lowered to va. For example, with Maximum 5 and va 10, Maximum
        ' becomes 11, Value becomes 10, then Maximum becomes 10.
        If pBar.Maximum <= va Then
            pBar.Maximum = va + 1
            pBar.Value = va
            pBar.Maximum = va
        Else
            pBar.Value = va
        End If

    End Sub
    Private Sub butDeba_Click(sender As Object, e As EventArgs) Handles butDeba.Click
        Dim nowcb As Integer
        Ikka = False
        NoMsg = False
        ' The cb selection is saved and cleared while loading, then restored at the end.
        nowcb = cb.SelectedIndex
        cb.SelectedIndex = -1
        pn.Visible = True

        Sts2("")
        Sts3("")
        Me.Refresh()

        Panel1.Enabled = False
        MenuStrip1.Enabled = False

        LoadDeba(False)
        'OUTPUT
        If dg.Rows.Count > 0 Then
            ' Sorting by cRID_U places rows that share a 16-character prefix next to each other.
            ' The grouping below depends on this order.
            dg.Sort(New ColSort(dg.Columns("cRID_U"), ListSortDirection.Ascending))
            Try
                ' Each of the three writers targets the Fol folder for its own index and the
                ' current cbAN entry, and names its file with the selected date without slashes.
                Using sw01 As New StreamWriter(AppPath() & Fol(0, cbAN.SelectedIndex) & cbDt.SelectedItem.ToString.Replace("/", "") & ".csv")
                    Using sw02 As New StreamWriter(AppPath() & Fol(1, cbAN.SelectedIndex) & cbDt.SelectedItem.ToString.Replace("/", "") & ".csv")
                        Using sw03 As New StreamWriter(AppPath() & Fol(2, cbAN.SelectedIndex) & cbDt.SelectedItem.ToString.Replace("/", "") & ".csv")

                            Dim sCode As String = ""
                            Dim no1 As String = ""
                            Dim no2 As String = ""
                            Dim no3 As String = ""
                            For i As Integer = 0 To dg.Rows.Count - 1
                                Dim nCode As String = Mid(Nz(dg.Item("cRID_U", i).Value), 1, 16)
                                If sCode = "" Then
                                    no1 = nCode
                                    no2 = nCode
                                    no3 = nCode
                                    sCode = nCode
                                Else
                                    ' A new prefix flushes the finished group. For example, rows
                                    ' A/1, A/2 and B/3 give "A,1,2", and "B,3" is written after
                                    ' the loop.
                                    If sCode <> nCode Then
                                        sw01.WriteLine(no1)
                                        sw02.WriteLine(no2)
                                        sw03.WriteLine(no3)
                                        no1 = nCode
                                        no2 = nCode
                                        no3 = nCode
                                        sCode = nCode
                                    End If

                                End If

                                ' Val turns text that is not numeric into 0, so each column always
                                ' gets a number.
                                no1 &= "," & Val(Nz(dg.Item("cJk1", i).Value)).ToString
                                no2 &= "," & Val(Nz(dg.Item("cJk2", i).Value)).ToString
                                no3 &= "," & Val(Nz(dg.Item("cJk3", i).Value)).ToString
                            Next
                            ' The last group is never flushed inside the loop, so it is written
                            ' here.
                            If no1 <> "" Then
                                sw01.WriteLine(no1)
                            End If
                            If no2 <> "" Then
                                sw02.WriteLine(no2)
                            End If
                            If no3 <> "" Then
                                sw03.WriteLine(no3)
                            End If

                        End Using
                    End Using
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "VERTEX(体験版)")
            End Try
        End If

        ' When the saved index was -1, cb is set to 0 first, so the following assignment to -1 is
        ' a real change of selection.
        If nowcb = -1 Then
            cb.SelectedIndex = 0
        End If
        cb.SelectedIndex = nowcb

        pn.Visible = False
        Panel1.Enabled = True
        MenuStrip1.Enabled = True

        Sts2("")
        Sts3("")
        KaiRef()
    End Sub

End Class
