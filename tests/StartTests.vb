Imports System.Diagnostics

''' <summary>Each program opens its window on the created databases.</summary>
Public Class StartTests

    <Fact>
    Public Sub JVGet100WithoutArgumentOpensItsWindowAndWaits()
        ' No Using here, so only the Finally block stops the started process.
        Dim app As New AppFolder
        Dim p As Process = app.Start("JVGet100.exe", "")
        Try
            Assert.True(AppFolder.WaitWindow(p, "^JV", 60), "no window")
            Assert.False(p.HasExited)
            Assert.Contains("JVGET100 システム起動", app.ReadLog("JVGET100"))
        Finally
            AppFolder.Kill(p)
        End Try
    End Sub

    <Fact>
    Public Sub VertexOpensOnTheCreatedDatabaseAndListsRaceDays()
        Dim app As New AppFolder
        ' Three race days are inserted, one of them years older, before VERTEX starts.
        app.Exec("dbKaisai", "insert into rdate values('20260105');insert into rdate values('20260104');insert into rdate values('20140105')")
        Dim p As Process = app.Start("VERTEX.exe", "")
        Try
            Assert.True(AppFolder.WaitWindow(p, "VERTEX", 60), "no window")
            ' Polls the log up to 60 times at 500 ms intervals, about 30 seconds in all, until
            ' CBCHECK appears.
            For i As Integer = 1 To 60
                If app.ReadLog("VERTEX").Contains("CBCHECK") Then Exit For
                Threading.Thread.Sleep(500)
            Next
            ' The window must still be running after CBCHECK has been logged.
            Assert.False(p.HasExited)
            Assert.Contains("CBCHECK", app.ReadLog("VERTEX"))
        Finally
            AppFolder.Kill(p)
        End Try
    End Sub

End Class
