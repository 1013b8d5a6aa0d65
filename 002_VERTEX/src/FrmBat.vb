''' <summary>
''' Dialog for choosing a date range from two combo boxes and one or more focus offsets, 0 to +6,
''' from a checkbox grid. On load it fills seven unchecked rows and pre-checks the row at index FNo.
''' The Go button returns OK only after the date and focus checks pass. Cancel returns Cancel.
''' </summary>
Public Class FrmBat

    ''' <summary>
    ''' Index of the row to pre-check. It must be 0 to 6 and be set before the form loads.
    ''' </summary>
    Public FNo As Integer

    Private Sub FrmBat_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Call DGClr(dgS)
        dgS.Rows.Add()
        dgS.Item("Foc", 0).Value = "0"
        dgS.Item("Chk", 0).Value = False
        dgS.Rows.Add()
        dgS.Item("Foc", 1).Value = "+1"
        dgS.Item("Chk", 1).Value = False
        dgS.Rows.Add()
        dgS.Item("Foc", 2).Value = "+2"
        dgS.Item("Chk", 2).Value = False
        dgS.Rows.Add()
        dgS.Item("Foc", 3).Value = "+3"
        dgS.Item("Chk", 3).Value = False
        dgS.Rows.Add()
        dgS.Item("Foc", 4).Value = "+4"
        dgS.Item("Chk", 4).Value = False
        dgS.Rows.Add()
        dgS.Item("Foc", 5).Value = "+5"
        dgS.Item("Chk", 5).Value = False
        dgS.Rows.Add()
        dgS.Item("Foc", 6).Value = "+6"
        dgS.Item("Chk", 6).Value = False
        ' This pre-check alone already meets the at-least-one-focus rule in butGo, unless the user
        ' clears it.
        dgS.Item("Chk", FNo).Value = True
    End Sub

    Private Sub butCan_Click(sender As System.Object, e As System.EventArgs) Handles butCan.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub butGo_Click(sender As System.Object, e As System.EventArgs) Handles butGo.Click
        Dim i As Integer
        If cbDt1.SelectedIndex < 0 Then
            MsgBox("日付範囲が不正です。", MsgBoxStyle.Critical, "VERTEX(体験版)")
            Exit Sub
        End If
        If cbDt2.SelectedIndex < 0 Then
            MsgBox("日付範囲が不正です。", MsgBoxStyle.Critical, "VERTEX(体験版)")
            Exit Sub
        End If
        ' The first combo's index must not be below the second's. Indices 3 and 1 pass, 1 and 3
        ' are rejected, and equal indices pass.
        If cbDt1.SelectedIndex < cbDt2.SelectedIndex Then
            MsgBox("日付範囲が不正です。", MsgBoxStyle.Critical, "VERTEX(体験版)")
            Exit Sub
        End If
        Dim f As Boolean
        f = False
        ' Stops at the first checked row. Only the presence of a check matters here.
        For i = 0 To dgS.Rows.Count - 1
            If dgS.Item("Chk", i).Value = True Then
                f = True
                Exit For
            End If
        Next i
        If f = False Then
            MsgBox("フォーカスを選択してください。", MsgBoxStyle.Critical, "VERTEX(体験版)")
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dgS_CurrentCellDirtyStateChanged(sender As System.Object, e As System.EventArgs) Handles dgS.CurrentCellDirtyStateChanged

        ' Commits a first-column edit at once, rather than when the cell is left, so butGo sees a
        ' just-toggled checkbox.
        If dgS.CurrentCellAddress.X = 0 AndAlso dgS.IsCurrentCellDirty Then
            dgS.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
End Class
