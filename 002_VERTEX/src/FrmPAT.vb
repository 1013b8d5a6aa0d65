Public Class FrmPAT

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


        With My.Settings
            .INET = txINET.Text
            .KANYU = txKANYU.Text
            .PSW = TxPSW.Text
            .PARS = TxPARS.Text
            .Save()

            IPAT_LIB.ConfigSet(.INET, .KANYU, .PSW, .PARS)

        End With

        MsgBox("OK")

    End Sub

    Private Sub FrmPAT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Settings
            txINET.Text = .INET
            txKANYU.Text = .KANYU
            TxPSW.Text = .PSW
            TxPARS.Text = .PARS
            txTan.Text = .Tan.ToString
            TxUT.Text = .UT.ToString
        End With

    End Sub

    Private Sub butCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCan.Click
        '作業中止
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub butGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGO.Click

        My.Settings.Tan = CInt(Val(txTan.Text))
        My.Settings.UT = CInt(Val(TxUT.Text))
        My.Settings.Save()

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
