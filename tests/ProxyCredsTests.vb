' frmProxyCreds, created as Form1 creates it but with a folder of the test's own.
Public Class ProxyCredsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, so a file from one test
    ''' never reaches another. Dispose deletes the folder with its contents.
    ''' </summary>
    Private ReadOnly m_szDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly m_szFile As String = Path.Combine(m_szDir, "ProxyConfig.txt")

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_szDir, True)
    End Sub

    ' Each record of ProxyConfig.txt as NAME|value, the value turned back by the form's own Decrypt.
    Private Function Records(ByVal frm As frmProxyCreds) As String()
        ' The key field and the Decrypt method are private and are reached by reflection, so
        ' renaming either breaks these tests. Each line is split at ChrW(3): the name comes before
        ' it and the ciphertext after it, which is decrypted with the form's own key.
        Dim szKey As Object = GetType(frmProxyCreds).GetField("m_szKey", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
        Dim miDecrypt As MethodInfo = GetType(frmProxyCreds).GetMethod("Decrypt", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return File.ReadAllLines(m_szFile).Select(
            Function(szLine) szLine.Split(ChrW(3))(0) & "|" & CStr(miDecrypt.Invoke(frm, {szLine.Split(ChrW(3))(1), szKey}))).ToArray()
    End Function

    <Fact>
    Public Sub OK_SavesTheTypedSettingsAsSevenEncryptedRecords()
        Using frm As New frmProxyCreds(m_szDir)
            frm.Show()
            frm.txtProxyAddress.Text = "proxy.example"
            frm.txtProxyPort.Text = "8080"
            frm.txtDomain.Text = "CORP"
            frm.txtUserName.Text = "alice"
            frm.txtPassword.Text = "s3cret"
            frm.chkBasicAuth.Checked = True
            frm.btnOK.PerformClick()

            Assert.Equal(DialogResult.OK, frm.DialogResult)
            ' The first line differs from the plain name and value, which shows the server is
            ' stored encrypted, not as typed.
            Assert.NotEqual("SERVER" & ChrW(3) & "proxy.example", File.ReadAllLines(m_szFile)(0))
            ' The seven records are written in a fixed order: SERVER, DOMAIN, BASICAUTH,
            ' DEFAULTCREDS, PORT, USER, PASS. The check booleans are saved as True or False.
            Assert.Equal({"SERVER|proxy.example", "DOMAIN|CORP", "BASICAUTH|True", "DEFAULTCREDS|False", "PORT|8080", "USER|alice", "PASS|s3cret"}, Records(frm))
        End Using
    End Sub

    <Fact>
    Public Sub OK_SavesEmptyFieldsEmptyAndAPortThatIsNoNumberAsZero()
        Using frm As New frmProxyCreds(m_szDir)
            frm.Show()
            frm.txtProxyPort.Text = "eighty"
            frm.chkUseDefaultCreds.Checked = True
            frm.btnOK.PerformClick()

            ' An empty server is stored as nothing after the separator, so the line is only the
            ' name and ChrW(3).
            Assert.Equal("SERVER" & ChrW(3), File.ReadAllLines(m_szFile)(0))
            ' "eighty" does not parse as a number, so the port is saved as 0.
            Assert.Equal({"SERVER|", "DOMAIN|", "BASICAUTH|False", "DEFAULTCREDS|True", "PORT|0", "USER|", "PASS|"}, Records(frm))
        End Using
    End Sub

    <Fact>
    Public Sub Cancel_ClosesAndWritesNothing()
        Using frm As New frmProxyCreds(m_szDir)
            frm.Show()
            frm.txtProxyAddress.Text = "proxy.example"
            frm.btnCancel.PerformClick()

            Assert.Equal(DialogResult.Cancel, frm.DialogResult)
            Assert.False(frm.Visible)
            ' Cancel writes no file at all, not even an empty one.
            Assert.False(File.Exists(m_szFile))
        End Using
    End Sub

End Class
