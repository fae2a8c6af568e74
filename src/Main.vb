' A SQL query window that runs statements against the server and credentials held in BaseUser,
' using the database named in the ToolStripBase box. Menu items append canned maintenance
' statements for pos_db to the query box without running them. The Execute button and F5 both send
' the selected text, or the whole box when nothing is selected, to Execute. Execute shows
' statements that start with SELECT or DBCC in the grid, and runs anything else as a command that
' reports its affected row count.
Imports System.Data.SqlClient

Public Class Main
    ''' <summary>
    ''' Connection details that Execute reads each time it runs, so changes to BaseUser affect the
    ''' next query without reconnecting.
    ''' </summary>
    Public Structure useri
        Dim userid As String
        Dim password As String
        Dim server As String
    End Structure
    Public BaseUser As New useri

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Tree_View.ImageList = Me.myImageList
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ToolStripStatusLabel3.Text = Now.ToString
    End Sub

    Private Sub SQLServerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SQLServerToolStripMenuItem.Click
        Dim calling_form As New sql_connect
        calling_form.ShowDialog()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Each menu handler below appends its statement on a new line when the box already holds text.
    ''' That way earlier statements are kept and the new one can be selected on its own and run.
    ''' </summary>
    Private Sub NewBaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewBaseToolStripMenuItem.Click
        If TextQuery.Text <> String.Empty Then
            TextQuery.Text += vbCrLf
            TextQuery.Text += "CREATE DATABASE pos_db"
        Else
            TextQuery.Text += "CREATE DATABASE pos_db"
        End If
        TextQuery.Focus()
    End Sub

    Private Sub DeleteBaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBaseToolStripMenuItem.Click
        If TextQuery.Text <> String.Empty Then
            TextQuery.Text += vbCrLf
            TextQuery.Text += "DROP DATABASE pos_db"
        Else
            TextQuery.Text += "DROP DATABASE pos_db"
        End If
        TextQuery.Focus()
    End Sub

    Private Sub BackUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackUpToolStripMenuItem.Click
        TextQuery.Focus()
        If TextQuery.Text <> String.Empty Then
            TextQuery.Text += vbCrLf
            TextQuery.Text += "BACKUP DATABASE pos_db TO DISK = 'C:\pos\pos_db.Bak'"
        Else
            TextQuery.Text += "BACKUP DATABASE pos_db TO DISK = 'C:\pos\pos_db.Bak'"
        End If
    End Sub

    Private Sub RestoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreToolStripMenuItem.Click
        TextQuery.Focus()
        If TextQuery.Text <> String.Empty Then
            TextQuery.Text += vbCrLf
            TextQuery.Text += "RESTORE DATABASE pos_db FROM DISK='C:\pos\pos_db.bak'"
        Else
            TextQuery.Text += "RESTORE DATABASE pos_db FROM DISK='C:\pos\pos_db.bak'"
        End If
    End Sub

    Private Sub ShrinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShrinkToolStripMenuItem.Click
        TextQuery.Focus()
        If TextQuery.Text <> String.Empty Then
            TextQuery.Text += vbCrLf
            TextQuery.Text += "DBCC SHRINKDATABASE (pos_db)"
        Else
            TextQuery.Text += "DBCC SHRINKDATABASE (pos_db)"
        End If
    End Sub

    Private Sub ToolStripButExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButExecute.Click
        If TextQuery.Text <> String.Empty Then Execute()
    End Sub

    Private Sub TextQuery_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextQuery.KeyDown
        ' F5 runs the query the same way as the toolbar button, and an empty box does nothing.
        If e.KeyCode = Keys.F5 Then
            If TextQuery.Text <> String.Empty Then Execute()
        End If
    End Sub

    Private Sub Execute()
        Dim fillsGrid As Boolean
        Dim constr As String = New SqlConnectionStringBuilder With {.DataSource = BaseUser.server, .InitialCatalog = _
        Me.ToolStripBase.Text, .UserID = BaseUser.userid, _
        .Password = BaseUser.password}.ConnectionString

        Dim con As New SqlConnection(constr)
        Dim command As New SqlCommand
        command.Connection = con

        ' Any selection wins over the full text, so one statement from a multi-statement box can
        ' be run by itself.
        If TextQuery.SelectedText = String.Empty Then
            command.CommandText = TextQuery.Text
            ' The text is trimmed and only its start is compared, without regard to case. For
            ' example, "  select * from t" becomes "select * from t", whose first six characters
            ' upper-case to "SELECT", so it goes to the grid. A statement beginning with WITH or
            ' EXEC takes the command path even if it returns rows.
            If Mid(Trim(TextQuery.Text), 1, 6).ToUpper = "SELECT" Or Mid(Trim(TextQuery.Text), 1, 4).ToUpper = "DBCC" Then
                fillsGrid = True
            End If
        Else
            command.CommandText = TextQuery.SelectedText
            If Mid(Trim(TextQuery.SelectedText), 1, 6).ToUpper = "SELECT" Or Mid(Trim(TextQuery.SelectedText), 1, 4).ToUpper = "DBCC" Then
                fillsGrid = True
            End If
        End If
        If fillsGrid = True Then

            Dim DA As New SqlDataAdapter
            Dim MyDataset As New DataSet
            DA.SelectCommand = command
            Try
                ' Fill opens and closes the closed connection itself. If it throws, the grid keeps
                ' showing the previous result.
                DA.Fill(MyDataset, "shedegi")
                ' Unbound first: Mono's grid fails to swap to a result with fewer columns while it
                ' sizes the old ones to the displayed cells.
                GridView.DataSource = Nothing
                GridView.DataSource = MyDataset
                GridView.DataMember = "shedegi"
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' This runs even after a failed Fill, so it then reports the row count of the grid's
            ' old result.
            Me.ToolStripStatusLabel2.Text = GridView.Rows.Count & " rows"
        Else

            Dim dr As SqlDataReader
            Try
                ' The command path opens the connection explicitly, and the Finally block closes
                ' it whether or not the statement succeeds.
                con.Open()
                dr = command.ExecuteReader()
                ' The reader is not iterated. Only RecordsAffected is shown after a success
                ' message, and any rows the statement returns are discarded.
                MsgBox("ბრძანება შესრულდა წარმატებით" & vbCr & dr.RecordsAffected & " rows affected")
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                con.Close()
            End Try
        End If

    End Sub
End Class
