'Tests of the main window, made as the program makes it: the My.Forms default instance.
<TestFixture>
Public Class MainTests
    Private form As Global.WindowsApplication1.Main

    <SetUp>
    Public Sub ShowMain()
        ' The My.Forms default instance is recreated once the previous one is disposed, so closing
        ' it in teardown gives each test a fresh window.
        form = Global.WindowsApplication1.My.MyProject.Forms.Main
        form.Show()
        ' Pumps pending messages so load and show handlers finish before the test acts.
        Application.DoEvents()
    End Sub

    <TearDown>
    Public Sub CloseMain()
        form.Close()
        Application.DoEvents()
    End Sub

    <Test>
    Public Sub FileMenuWritesEachStatementOnItsOwnLine()
        ' Each menu item adds its statement as a new line, so after one click the text holds just
        ' the first statement.
        form.NewBaseToolStripMenuItem.PerformClick()
        Assert.AreEqual("CREATE DATABASE pos_db", form.TextQuery.Text)
        form.DeleteBaseToolStripMenuItem.PerformClick()
        form.BackUpToolStripMenuItem.PerformClick()
        form.RestoreToolStripMenuItem.PerformClick()
        form.ShrinkToolStripMenuItem.PerformClick()
        Assert.AreEqual(String.Join(vbCrLf, "CREATE DATABASE pos_db", "DROP DATABASE pos_db",
            "BACKUP DATABASE pos_db TO DISK = 'C:\pos\pos_db.Bak'",
            "RESTORE DATABASE pos_db FROM DISK='C:\pos\pos_db.bak'",
            "DBCC SHRINKDATABASE (pos_db)"), form.TextQuery.Text)
    End Sub

    <Test>
    Public Sub StatusBarClockShowsTheCurrentTime()
        Dim until As Date = Now.AddMilliseconds(200)
        ' Pumping messages instead of sleeping lets timer ticks reach the form while waiting.
        Do While Now < until
            Application.DoEvents()
        Loop
        Dim shown As Date = Date.Parse(form.ToolStripStatusLabel3.Text)
        ' Date.Parse throws unless the label holds a readable time.
        Assert.That(Math.Abs((Now - shown).TotalSeconds), Iz.LessThan(2))
    End Sub

    <Test>
    Public Sub ExitClosesTheMainWindow()
        form.ExitToolStripMenuItem.PerformClick()
        ' Lets the close take effect before checking visibility.
        Application.DoEvents()
        Assert.IsFalse(form.Visible)
    End Sub
End Class
