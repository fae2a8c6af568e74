'Tests of the Connect dialog and of Execute against the SQL Server stand-in, which must be running
'(see the README) with its default login.
<TestFixture>
Public Class ConnectTests
    Private Shared ReadOnly Shop As String = "shop" & Date.Now.Ticks
    Private form As Global.WindowsApplication1.Main
    Private dialogs As Dialogs

    ''' <summary>Runs SQL on the stand-in outside the program, to make what a test needs.</summary>
    Friend Shared Sub Sql(database As String, text As String)
        Using con As New SqlConnection("server=localhost;database=" & database & ";user id=sa;password=sa;"), command As New SqlCommand(text, con)
            con.Open()
            command.ExecuteNonQuery()
        End Using
    End Sub

    <OneTimeSetUp>
    Public Sub MakeShop()
        ' Listed before the shop, a database that master names but has no file can't be opened, as an offline one.
        Sql("master", "insert into sysdatabases (name, dbid, crdate) select 'offline' || (max(dbid) + 1), max(dbid) + 1, max(crdate) from sysdatabases")
        ' The shop gets the next dbid after the offline row. On a fresh server, for example, the
        ' four system databases take dbids 1 to 4, the offline row is offline5, and the shop gets
        ' 6.
        Sql("master", "CREATE DATABASE " & Shop)
        ' This is one batch run by SQLite. The view must not appear under Tables, and the declared
        ' types, such as nvarchar(50), are what the Columns nodes show.
        Sql(Shop, "create table Customers (Name nvarchar(50) not null, Id int not null, Email nvarchar(100)); " &
            "create table Orders (OrderId int not null, Total real); create view BigOrders as select * from Orders where Total > 100; " &
            "insert into Customers values ('Ann', 1, null), ('Bob', 2, 'bob@example.com')")
    End Sub

    <SetUp>
    Public Sub ShowMain()
        ' A form that was shown and then closed is disposed, so each test reads a new default
        ' instance here.
        form = Global.WindowsApplication1.My.MyProject.Forms.Main
        form.Show()
        dialogs = New Dialogs
    End Sub

    <TearDown>
    Public Sub CloseMain()
        dialogs.Dispose()
        form.Close()
        ' Lets the window messages from the close run before the next test starts.
        Application.DoEvents()
    End Sub

    ''' <summary>Connect > SQL Server, the login filled in and Test Connection clicked, then step.</summary>
    Friend Shared Sub OnTestedDialog(form As Global.WindowsApplication1.Main, dialogs As Dialogs, password As String, [step] As Action(Of Global.WindowsApplication1.sql_connect))
        ' step runs after Test Connection has answered, so the dialog already holds what that
        ' login fetched.
        dialogs.Drive(Of Global.WindowsApplication1.sql_connect)(AddressOf form.SQLServerToolStripMenuItem.PerformClick,
            Sub(dialog)
                dialog.TextServer.Text = "localhost"
                dialog.TextID.Text = "sa"
                dialog.TextPass.Text = password
                dialog.ButTest.PerformClick()
                [step](dialog)
            End Sub)
    End Sub

    ''' <summary>Connects Main to the database as a user does: Test Connection, pick it, OK.</summary>
    Friend Shared Sub Connect(form As Global.WindowsApplication1.Main, dialogs As Dialogs, database As String)
        OnTestedDialog(form, dialogs, "sa",
            Sub(dialog)
                dialog.ComboBase.SelectedItem = database
                dialog.ButOK.PerformClick()
            End Sub)
    End Sub

    <Test>
    Public Sub TestConnectionListsDatabasesTablesAndColumns()
        Dim databases As New List(Of String)
        ' The items are read inside step, while the dialog is still open.
        OnTestedDialog(form, dialogs, "sa", Sub(dialog) databases.AddRange(dialog.ComboBase.Items.Cast(Of String)()))
        Assert.AreEqual({"Test connection succeeded."}, dialogs.Messages)
        Dim server As TreeNode = form.Tree_View.Nodes.Cast(Of TreeNode).Single()
        Assert.AreEqual("Server_localhost", server.Text)
        Dim userDatabases = server.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToList()
        CollectionAssert.AreEquivalent(databases, {"master", "tempdb", "model", "msdb"}.Concat(userDatabases))
        Dim tables As TreeNode = server.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = Shop).Nodes(0)
        Assert.AreEqual("Tables", tables.Text)
        Assert.AreEqual({"Customers", "Orders"}, tables.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Dim columns As TreeNode = tables.Nodes(0).Nodes(0)
        Assert.AreEqual("Columns", columns.Text)
        Assert.AreEqual({"Name (nvarchar(50) not null)", "Id (int not null)", "Email (nvarchar(100) null)"}, columns.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
    End Sub

    <Test>
    Public Sub WrongPasswordShowsTheLoginErrorAndKeepsTheComboDisabled()
        Dim enabled As Boolean = True
        OnTestedDialog(form, dialogs, "wrong", Sub(dialog) enabled = dialog.ComboBase.Enabled)
        Assert.AreEqual(1, dialogs.Messages.Count)
        StringAssert.StartsWith("Login failed for user 'sa'.", dialogs.Messages(0))
        Assert.IsFalse(enabled)
    End Sub

    <Test>
    Public Sub OKHandsThePickedDatabaseToMainEachTime()
        Dim okEnabled As Boolean
        OnTestedDialog(form, dialogs, "sa",
            Sub(dialog)
                dialog.ComboBase.SelectedItem = Shop
                okEnabled = dialog.ButOK.Enabled
                dialog.ButOK.PerformClick()
            End Sub)
        Assert.IsTrue(okEnabled)
        Assert.AreEqual(Shop, form.ToolStripBase.Text)
        Assert.IsTrue(form.ToolStripButExecute.Enabled AndAlso form.TextQuery.Enabled)
        Assert.IsTrue(form.Tree_View.Nodes(0).IsExpanded AndAlso form.Tree_View.Nodes(0).Nodes(0).IsExpanded)
        ' A second database shows that OK hands over a new pick each time and that Main's list
        ' gains no duplicate.
        Dim second As String = Shop & "b"
        Sql("master", "CREATE DATABASE " & second)
        Connect(form, dialogs, second)
        Assert.AreEqual(second, form.ToolStripBase.Text)
        CollectionAssert.AllItemsAreUnique(form.ToolStripBase.Items)
    End Sub

    <Test>
    Public Sub CancelClosesTheDialog()
        Dim closed As Boolean
        dialogs.Drive(Of Global.WindowsApplication1.sql_connect)(AddressOf form.SQLServerToolStripMenuItem.PerformClick,
            Sub(dialog)
                dialog.ButCancel.PerformClick()
                ' Either a disposed or a hidden dialog counts as closed.
                closed = dialog.IsDisposed OrElse Not dialog.Visible
            End Sub)
        Assert.IsTrue(closed)
    End Sub

    <Test>
    Public Sub ExecuteRunsTheQueryOrItsSelection()
        Connect(form, dialogs, Shop)
        dialogs.Messages.Clear()
        form.TextQuery.Text = "select * from Customers"
        form.ToolStripButExecute.PerformClick()
        ' The two rows are Ann and Bob.
        Assert.AreEqual(2, form.GridView.Rows.Count)
        Assert.AreEqual("2 rows", form.ToolStripStatusLabel2.Text)

        form.TextQuery.Text = "select * from Customers" & vbCrLf & "select Name from Customers where Id = 2"
        ' 39 characters is exactly the length of "select Name from Customers where Id = 2", so
        ' only the second line is selected.
        form.TextQuery.Select(form.TextQuery.Text.IndexOf("select Name"), 39)
        ' OnKeyDown is protected, so it is reached by reflection. F5 runs only the selection,
        ' which gives the single row Bob.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.TextQuery, {New KeyEventArgs(Keys.F5)})
        Assert.AreEqual("Bob", form.GridView.Rows.Cast(Of DataGridViewRow).Single().Cells(0).Value)

        form.TextQuery.Text = "update Customers set Email = Email"
        form.ToolStripButExecute.PerformClick()
        ' SQLite's own message comes back with error number 50000.
        form.TextQuery.Text = "select * from Nowhere"
        form.ToolStripButExecute.PerformClick()
        ' The message count of 2 checked below shows that an empty query adds no message.
        form.TextQuery.Text = ""
        form.ToolStripButExecute.PerformClick()
        Assert.AreEqual(2, dialogs.Messages.Count)
        StringAssert.EndsWith(vbCr & "2 rows affected", dialogs.Messages(0))
        StringAssert.Contains("no such table: Nowhere", dialogs.Messages(1))
    End Sub

    ''' <summary>Puts the File menu item's statement alone in the query box and executes it on the database.</summary>
    Private Sub RunMenuItem(item As ToolStripMenuItem, database As String)
        form.ToolStripBase.SelectedItem = database
        form.TextQuery.Text = ""
        item.PerformClick()
        form.ToolStripButExecute.PerformClick()
    End Sub

    <Test>
    Public Sub FileMenuStatementsCreateBackUpDropRestoreAndShrinkPosDb()
        Try
            Sql("master", "DROP DATABASE pos_db")
        Catch ex As SqlException
        End Try
        Connect(form, dialogs, "master")
        ' The test then connects to pos_db, which after the drop above only this menu statement
        ' can have made.
        RunMenuItem(form.NewBaseToolStripMenuItem, "master")
        Connect(form, dialogs, "pos_db")
        form.TextQuery.Text = "create table items (name nvarchar(20)); insert into items values ('pen')"
        form.ToolStripButExecute.PerformClick()
        RunMenuItem(form.BackUpToolStripMenuItem, "pos_db")
        RunMenuItem(form.DeleteBaseToolStripMenuItem, "master")
        RunMenuItem(form.RestoreToolStripMenuItem, "master")
        form.ToolStripBase.SelectedItem = "pos_db"
        form.TextQuery.Text = "select * from items"
        form.ToolStripButExecute.PerformClick()
        Assert.AreEqual("pen", form.GridView.Rows(0).Cells(0).Value)
        RunMenuItem(form.ShrinkToolStripMenuItem, "pos_db")
        Assert.AreEqual({"DbId", "FileId", "CurrentSize", "MinimumSize", "UsedPages", "EstimatedPages"}, form.GridView.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray())
        Assert.AreEqual("1 rows", form.ToolStripStatusLabel2.Text)
        RunMenuItem(form.DeleteBaseToolStripMenuItem, "master")
        ' The second drop finds no pos_db and fails with error 3701.
        RunMenuItem(form.DeleteBaseToolStripMenuItem, "master")
        Dim shown = dialogs.Messages.Where(Function(m) m <> "Test connection succeeded.").ToList()
        Assert.AreEqual(7, shown.Count, String.Join(vbLf, shown))
        ' Six statements return no rows and each shows a rows-affected message: create, the table
        ' batch, backup, the first drop, restore and the second drop. The shrink's rows go to the
        ' grid, so the seventh message is the failed drop.
        Assert.IsTrue(shown.Take(6).All(Function(m) m.Contains("rows affected")), String.Join(vbLf, shown))
        StringAssert.StartsWith("Cannot drop the database 'pos_db', because it does not exist", shown(6))
    End Sub
End Class
