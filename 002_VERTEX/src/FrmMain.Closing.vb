' On closing, saves cbAN's selected index to the tbVal setting, then calls CloseDB.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' SelectedIndex is -1 when nothing is selected, so -1 can be stored.
        My.Settings.tbVal = cbAN.SelectedIndex
        My.Settings.Save()
        CloseDB()
    End Sub

End Class
