' Deletes every stored row for a chosen date range from ss0, dtlist and ridlist through the shared
' aDB connection. The deletes share a single transaction that is committed only after all three
' run. The dialog returns OK only after a completed delete; FrmMain's SMenu3_Click fills both date
' combos before showing it.
Imports System.Data.SQLite

Public Class FrmMaint

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If cbDt1.SelectedIndex < 0 Then
            MsgBox("日付範囲が不正です。", MsgBoxStyle.Critical, "VERTEX(体験版)")
            Exit Sub
        End If
        If cbDt2.SelectedIndex < 0 Then
            MsgBox("日付範囲が不正です。", MsgBoxStyle.Critical, "VERTEX(体験版)")
            Exit Sub
        End If
        ' Only selections where cbDt1 is at the same or a later position in the list than cbDt2
        ' get past this check.
        If cbDt1.SelectedIndex < cbDt2.SelectedIndex Then
            MsgBox("日付範囲が不正です。", MsgBoxStyle.Critical, "VERTEX(体験版)")
            Exit Sub
        End If
        pn.Visible = True
        lbSts2.Text = "メンテナンスを実行しています。"
        lbSts3.Text = "しばらくお待ち下さい。"
        ' Repaints the status panel before the deletes block the UI thread.
        Me.Refresh()
        Dim tran As SQLiteTransaction = aDB.BeginTransaction
        Using com As New SQLiteCommand(aDB)
            com.CommandText = "delete from ss0 where rid_u between @p1 and @p2"
            com.Parameters.Clear()
            ' Padding the dates with ten 0s and ten 9s makes the text BETWEEN cover every rid_u
            ' that starts with a date in the range. ridlist below uses eight-digit padding, and
            ' dtlist matches bare dates.
            com.Parameters.AddWithValue("@p1", cbDt1.SelectedItem.ToString.Replace("/", "") & "0000000000")
            com.Parameters.AddWithValue("@p2", cbDt2.SelectedItem.ToString.Replace("/", "") & "9999999999")
            com.ExecuteNonQuery()
            com.CommandText = "delete from dtlist where dt between @p1 and @p2"
            com.Parameters.Clear()
            com.Parameters.AddWithValue("@p1", cbDt1.SelectedItem.ToString.Replace("/", ""))
            com.Parameters.AddWithValue("@p2", cbDt2.SelectedItem.ToString.Replace("/", ""))
            com.ExecuteNonQuery()

            com.CommandText = "delete from ridlist where rid between @p1 and @p2"
            com.Parameters.Clear()
            com.Parameters.AddWithValue("@p1", cbDt1.SelectedItem.ToString.Replace("/", "") & "00000000")
            com.Parameters.AddWithValue("@p2", cbDt2.SelectedItem.ToString.Replace("/", "") & "99999999")
            com.ExecuteNonQuery()
        End Using
        tran.Commit()
        MsgBox("メンテナンスが完了しました。", MsgBoxStyle.Information, "VERTEX(体験版)")
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
