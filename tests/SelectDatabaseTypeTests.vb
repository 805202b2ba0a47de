' frmSelectDatabaseType and CSCheckOSBitness.Program.GetOSVersion, with Mono's own registry set by the test.
Public Class SelectDatabaseTypeTests
    Implements IDisposable

    Private Const CURRENT_VERSION As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
    ''' <summary>
    ''' This holds the value found before the test. Nothing means there was none, so Dispose deletes
    ''' the value instead of restoring it.
    ''' </summary>
    Private ReadOnly m_oSaved As Object

    Public Sub New()
        ' CreateSubKey opens the key and creates it if it is missing, so this works even in a
        ' registry that starts empty.
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey(CURRENT_VERSION)
            m_oSaved = oKey.GetValue("CurrentMajorVersionNumber")
        End Using
        ' Every test starts from major version 10 unless it sets another.
        SetMajorVersion(10)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey(CURRENT_VERSION)
            If m_oSaved Is Nothing Then
                ' Passing False means no exception is raised when the value is already absent.
                oKey.DeleteValue("CurrentMajorVersionNumber", False)
            Else
                oKey.SetValue("CurrentMajorVersionNumber", m_oSaved, RegistryValueKind.DWord)
            End If
        End Using
    End Sub

    Private Shared Sub SetMajorVersion(ByVal iVersion As Integer)
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey(CURRENT_VERSION)
            oKey.SetValue("CurrentMajorVersionNumber", iVersion, RegistryValueKind.DWord)
        End Using
    End Sub

    <Theory>
    <InlineData(10, True)>
    <InlineData(9, False)>
    Public Sub LocalDB_IsOfferedOnlyAboveWindows9(ByVal iVersion As Integer, ByVal bOffered As Boolean)
        ' The version is set before the form is built, because the button's Enabled state is
        ' asserted straight after the constructor, with no Show. Through GetOSVersion, 10 enables
        ' LocalDB and 9 disables it.
        SetMajorVersion(iVersion)
        Using frm As New frmSelectDatabaseType()
            Assert.Equal(bOffered, frm.btnLocalDB.Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData("btnLocalDB", frmSelectDatabaseType.eSelType.eLocalDB)>
    <InlineData("btnSQLEXpress", frmSelectDatabaseType.eSelType.eSQLExpress)>
    <InlineData("btnCancel", frmSelectDatabaseType.eSelType.eNone)>
    Public Sub EachButton_ClosesTheFormWithItsChoice(ByVal szButton As String, ByVal eChoice As frmSelectDatabaseType.eSelType)
        ' There is no Using here, because a click disposes the form, as the test asserts.
        ' DataBaseType must still be readable afterwards.
        Dim frm As New frmSelectDatabaseType()
        frm.Show()
        ' Controls looks the button up by its Name, so each name must match the designer's
        ' spelling exactly, including "btnSQLEXpress".
        CType(frm.Controls(szButton), Button).PerformClick()

        Assert.True(frm.IsDisposed)
        Assert.Equal(eChoice, frm.DataBaseType)
    End Sub

    <Fact>
    Public Sub ClosedWithoutAButton_ReadsAsNone()
        Dim frm As New frmSelectDatabaseType()
        frm.Show()
        frm.Close()

        Assert.Equal(frmSelectDatabaseType.eSelType.eNone, frm.DataBaseType)
    End Sub

End Class
