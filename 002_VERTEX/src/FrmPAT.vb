''' <summary>
''' Edits the account values handed to the native library and two numeric settings, and keeps them
''' in the user settings. On load, the four account fields are decrypted from settings and the two
''' numbers are shown. Button1 encrypts and saves the account fields, then passes the typed text to
''' ConfigSet. butGO stores the numbers and closes with OK, and butCan closes with Cancel. Settings
''' hold only the protected form, so Protect and Unprotect must stay paired across save and load.
''' </summary>
Public Class FrmPAT

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


        With My.Settings
            .INET = Protect(txINET.Text)
            .KANYU = Protect(txKANYU.Text)
            .PSW = Protect(TxPSW.Text)
            .PARS = Protect(TxPARS.Text)
            .Save()

            ' The library receives the plain text from the text boxes, not the Base64 just stored.
            IPAT_LIB.ConfigSet(txINET.Text, txKANYU.Text, TxPSW.Text, TxPARS.Text)

        End With

        MsgBox("OK")

    End Sub

    Private Sub FrmPAT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Settings
            txINET.Text = Unprotect(.INET)
            txKANYU.Text = Unprotect(.KANYU)
            TxPSW.Text = Unprotect(.PSW)
            TxPARS.Text = Unprotect(.PARS)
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

        ' Val reads only the leading number, so "12abc" gives 12 and "abc" gives 0. CInt then
        ' rounds half to even, so "2.5" becomes 2. A value beyond Integer range throws.
        My.Settings.Tan = CInt(Val(txTan.Text))
        My.Settings.UT = CInt(Val(TxUT.Text))
        My.Settings.Save()

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' The account values are kept in the user settings encrypted for the user (DPAPI), as Base64.
    ''' </summary>
    Private Function Protect(ByVal s As String) As String
        Return Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(s), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' A value that does not decrypt, such as one saved in plain text before, is read as it is.
    ''' </summary>
    Private Function Unprotect(ByVal s As String) As String
        Try
            Return System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(s), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch ex As Exception
            Return s
        End Try
    End Function
End Class
