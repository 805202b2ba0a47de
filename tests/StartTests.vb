' The start, modMain.Main and Form1, driven as a user would from timers in its own message loop.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub Main_OpensForm1_WhichShowsTheDatabaseChosenInItsScreen()
        Dim szShown As String = Nothing
        ' Both timers tick on the message loop that Main runs, and Main returns only after Form1
        ' closes.
        Dim tmrForm1 As New Timer() With {.Interval = 100}
        Dim tmrDialog As New Timer() With {.Interval = 100}
        AddHandler tmrForm1.Tick,
            Sub()
                Dim frm As Form1 = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
                If frm Is Nothing Then Return
                tmrForm1.Stop()
                ' The dialog timer starts before the click, because the click opens a modal dialog
                ' and blocks this handler. The dialog's timer then ticks inside the modal loop.
                tmrDialog.Start()
                frm.btnInstallSQLServer.PerformClick()
                ' Form1's title is expected to read "ProgUpdate".
                szShown = frm.Text & ": " & frm.lblResult.Text
                frm.Close()
            End Sub
        AddHandler tmrDialog.Tick,
            Sub()
                Dim frm As frmSelectDatabaseType = Application.OpenForms.OfType(Of frmSelectDatabaseType)().FirstOrDefault()
                If frm Is Nothing Then Return
                tmrDialog.Stop()
                frm.btnSQLEXpress.PerformClick()
            End Sub
        tmrForm1.Start()

        modMain.Main()

        Assert.Equal("ProgUpdate: Database chosen: SQL Express", szShown)
    End Sub

End Class
