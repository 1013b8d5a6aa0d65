''' <summary>
''' Entry point of Tests.exe when a test starts it as a program inside a copied program folder
''' (`mono copy/Tests.exe steps.txt`, see AppFolder.Drive); xunit does not use it. It runs VERTEX as
''' its Sub Main does and performs the lines of steps.txt on the open forms from a timer, writing
''' what it sees to driver.out. A step names a form by type and a control or menu item by field:
'''   click F.c | select F.c index | set F.c text | cell F.grid column row value | cellclick F.grid column row
'''   dump F[.c] | box DialogResult (answers the open message box) | close F
''' A step waits until the steps before it have returned, unless a modal form is open or it starts with "!".
''' </summary>
Module Driver
    Private ReadOnly Steps As New Queue(Of String)
    Private Running As Integer
    Private Waited As Integer
    Private Out As StreamWriter

    Sub Main(args() As String)
        For Each l As String In File.ReadAllLines(Path.Combine(Application.StartupPath, args(0)))
            If l.Trim <> "" Then Steps.Enqueue(l.Trim)
        Next
        Out = New StreamWriter(Path.Combine(Application.StartupPath, "driver.out"), False) With {.AutoFlush = True}
        NextTimer()
        GetType(VERTEX.FrmMain).Assembly.GetType("VERTEX.mdlCommon").GetMethod("Main").Invoke(Nothing, Nothing)
        Out.WriteLine("end")
        Out.Close()
    End Sub

    ''' <summary>Each step runs from a timer of its own, so that a step can run inside the modal loop of one before it.</summary>
    Private Sub NextTimer()
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, AddressOf Tick
        t.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        If Steps.Count = 0 Then Exit Sub
        Dim s As String = Steps.Peek
        If Running > 0 AndAlso Not s.StartsWith("!") AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal) Then Exit Sub
        Dim a() As String = s.TrimStart("!"c).Split(" "c)
        Dim frm As Form = Nothing
        Dim c As Object = Find(If(a(0) = "box", "MessageBoxForm", a(1)), frm)
        If c Is Nothing Then
            Waited += 1
            If Waited < 100 Then Exit Sub
            Out.WriteLine("not found: " & s)
        End If
        Waited = 0
        Steps.Dequeue()
        DirectCast(sender, Timer).Dispose()
        NextTimer()
        If c Is Nothing Then Exit Sub
        Running += 1
        Try
            Select Case a(0)
                Case "click" : If TypeOf c Is ToolStripItem Then DirectCast(c, ToolStripItem).PerformClick() Else DirectCast(c, Button).PerformClick()
                Case "select" : DirectCast(c, ComboBox).SelectedIndex = CInt(a(2))
                Case "set" : If TypeOf c Is DateTimePicker Then DirectCast(c, DateTimePicker).Value = CDate(a(2)) Else DirectCast(c, Control).Text = a(2)
                Case "cell" : DirectCast(c, DataGridView)(a(2), CInt(a(3))).Value = If(a(4) = "True" OrElse a(4) = "False", CObj(CBool(a(4))), a(4))
                Case "cellclick"
                    Dim g As DataGridView = DirectCast(c, DataGridView)
                    g.GetType.GetMethod("OnCellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {New DataGridViewCellEventArgs(g.Columns(a(2)).Index, CInt(a(3)))})
                Case "box"
                    Dim txt = From f In c.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic) Where f.FieldType Is GetType(String) AndAlso f.Name.Contains("text") Select f.GetValue(c)
                    Out.WriteLine("box " & frm.Text & ": " & String.Join("", txt).Replace(vbCrLf, " ").Replace(vbLf, " "))
                    frm.DialogResult = CType([Enum].Parse(GetType(DialogResult), a(1)), DialogResult)
                Case "close" : frm.Close()
                Case "dump" : Dump(a(1), c)
            End Select
        Catch ex As Exception
            Out.WriteLine("error: " & s & ": " & ex.ToString)
        Finally
            Running -= 1
        End Try
    End Sub

    ''' <summary>The open form of that type name, or its control or menu item of that field name.</summary>
    Private Function Find(spec As String, ByRef frm As Form) As Object
        Dim p() As String = spec.Split("."c)
        frm = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.GetType.Name = p(0) AndAlso f.Visible)
        If frm Is Nothing OrElse p.Length = 1 Then Return frm
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim pi As PropertyInfo = frm.GetType.GetProperty(p(1), flags)
        If pi IsNot Nothing Then Return pi.GetValue(frm)
        Return frm.GetType.GetField(p(1), flags).GetValue(frm)
    End Function

    Private Sub Dump(spec As String, c As Object)
        If TypeOf c Is DataGridView Then
            Dim g As DataGridView = DirectCast(c, DataGridView)
            Out.WriteLine(spec & " rows=" & g.Rows.Count)
            For Each r As DataGridViewRow In g.Rows
                Out.WriteLine(spec & "|" & If(r.Visible, "v", "h") & "|" & String.Join("|", From x As DataGridViewCell In r.Cells Select g.Columns(x.ColumnIndex).Name & "=" & Convert.ToString(x.Value)))
            Next
        ElseIf TypeOf c Is ComboBox Then
            Dim b As ComboBox = DirectCast(c, ComboBox)
            Out.WriteLine(spec & "=" & b.SelectedIndex & "|" & String.Join("|", b.Items.Cast(Of Object)))
        ElseIf TypeOf c Is Form Then
            Dim f As Form = DirectCast(c, Form)
            Out.WriteLine(spec & "=" & f.Text & "|" & f.Width & "x" & f.Height)
        Else
            Out.WriteLine(spec & "=" & DirectCast(c, Control).Text)
        End If
    End Sub
End Module
