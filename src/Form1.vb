Namespace ProgUpdate
Public Class Form1

    Private Sub btnProxySettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProxySettings.Click
        ' frmProxyCreds is given the application's startup folder. The tests show it writes
        ' ProxyConfig.txt into the folder it is given, and only when OK is pressed.
        Using frmProxy As New frmProxyCreds(Application.StartupPath)
            If frmProxy.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                lblResult.Text = "Proxy settings saved"
            Else
                lblResult.Text = "Proxy settings not saved"
            End If
        End Using
    End Sub

    Private Sub btnInstallSQLServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallSQLServer.Click
        Using frmDBType As New frmSelectDatabaseType()
            frmDBType.ShowDialog(Me)
            ' ShowDialog's return value is ignored, and the choice is read from DataBaseType after
            ' the dialog has closed. Cancel, or closing without a button, reads as eNone and falls
            ' to Case Else.
            Select Case frmDBType.DataBaseType
                Case frmSelectDatabaseType.eSelType.eLocalDB
                    lblResult.Text = "Database chosen: Local DB"
                Case frmSelectDatabaseType.eSelType.eSQLExpress
                    lblResult.Text = "Database chosen: SQL Express"
                Case Else
                    lblResult.Text = "Database chosen: none"
            End Select
        End Using
    End Sub

End Class
End Namespace
