''' <summary>
''' Lets the user enter a server, login and password, test them against SQL Server and pick a
''' database for the main form. The test button opens one connection to list the databases and
''' stores the credentials in Main.BaseUser. It then reconnects to each listed database in turn to
''' read its tables and columns into Main.Tree_View, under a Server, Databases, database, Tables,
''' table, Columns hierarchy. The database names fill ComboBase, and choosing one enables OK. OK
''' copies the names into Main's toolbar list, unlocks query execution and relies on the tree that a
''' successful test has built.
''' </summary>
Public Class sql_connect

    Private Sub ButTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButTest.Click
        ' Both the combo and the tree are emptied so that a repeated test rebuilds them from
        ' scratch rather than appending to the previous result.
        ComboBase.Items.Clear()
        Dim j, k As Integer
        Main.Tree_View.Nodes.Clear()
        Dim Array_list As New ArrayList


        Try
            'Connection au serveur
            Dim bddconnect As New System.Data.SqlClient.SqlConnection(New System.Data.SqlClient.SqlConnectionStringBuilder With {.DataSource = Me.TextServer.Text, .UserID = Me.TextID.Text, .Password = Me.TextPass.Text}.ConnectionString)
            bddconnect.Open()

            'Récupérer la liste des DB
            Dim rs As System.Data.DataTable
            ' Each returned row carries DATABASE_NAME and dbid, which the loop below reads.
            rs = bddconnect.GetSchema(System.Data.SqlClient.SqlClientMetaDataCollectionNames.Databases)
            bddconnect.Close()

            'Définir la connexion au serveur
            Main.BaseUser.userid = Me.TextID.Text
            ' The credentials are stored only after the first connection has succeeded, and each
            ' per-database connection below is built from these stored values.
            Main.BaseUser.password = Me.TextPass.Text
            Main.BaseUser.server = Me.TextServer.Text

            'Créer un Treeview du Server
            Main.Tree_View.Nodes.Add("Server_" + Main.BaseUser.server)
            ComboBase.Enabled = True
            Main.Tree_View.Nodes.Item(0).ImageIndex = 0
            Main.Tree_View.Nodes.Item(0).SelectedImageIndex = 0

            Main.Tree_View.Nodes.Item(0).Nodes.Add("Databases")
            Main.Tree_View.Nodes.Item(0).Nodes.Item(0).ImageIndex = 1
            Main.Tree_View.Nodes.Item(0).Nodes.Item(0).SelectedImageIndex = 1

            'Lister les DB
            For Each db As System.Data.DataRow In rs.Rows
                ' Every database goes into the combo, including those that get no tree node
                ' because their dbid is 4 or less.
                ComboBase.Items.Add(db("DATABASE_NAME").ToString)
                'Créer un Treeview des DB
                If db.Item("dbid") > 4 Then
                    ' j counts only the databases that got a node, so it always equals the index
                    ' of the node just added under Databases.
                    Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Add(db("DATABASE_NAME").ToString)
                    Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).ImageIndex = 2
                    Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).SelectedImageIndex = 2

                    'Créer un Treeview des Tables
                    Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Add("Tables")
                    Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).ImageIndex = 1
                    Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).SelectedImageIndex = 1

                    ' Connect database
                    Dim bddconnect2 As New System.Data.SqlClient.SqlConnection(New System.Data.SqlClient.SqlConnectionStringBuilder With {.DataSource = Main.BaseUser.server, .InitialCatalog = db("DATABASE_NAME").ToString, .UserID = Main.BaseUser.userid, .Password = Main.BaseUser.password}.ConnectionString)
                    Dim rstable, rscolumn As New System.Data.DataTable
                    ' A database that the login can't open or read keeps its node with only what was
                    ' read (no tables where it can't be opened), and the listing goes on with the next one.
                    Try
                        bddconnect2.Open()
                        rstable = bddconnect2.GetSchema(System.Data.SqlClient.SqlClientMetaDataCollectionNames.Tables)
                        rscolumn = bddconnect2.GetSchema(System.Data.SqlClient.SqlClientMetaDataCollectionNames.Columns)
                    Catch ex As Exception
                    End Try
                    bddconnect2.Close()

                    ' k restarts for each database and is raised only for base tables, so it
                    ' matches the index of the table node just added; rows of any other table type
                    ' are skipped.
                    k = 0
                    For Each table As System.Data.DataRow In rstable.Rows
                        If table.Item("TABLE_TYPE") = "BASE TABLE" Then
                            'Créer un Treeview des Tables
                            Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Add(table.Item("TABLE_NAME"))
                            Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Item(k).ImageIndex = 3
                            Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Item(k).SelectedImageIndex = 3

                            'Créer un Treeview des Colonnes

                            Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Item(k).Nodes.Add("Columns")
                            Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Item(k).Nodes.Item(0).ImageIndex = 1
                            Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Item(k).Nodes.Item(0).SelectedImageIndex = 1
                            Dim i As Integer = 0
                            For Each key As System.Data.DataRow In rscolumn.Rows
                                ' Matching on schema as well as name keeps the columns of
                                ' same-named tables in different schemas apart.
                                If table.Item("TABLE_NAME") = key.Item("TABLE_NAME") AndAlso table.Item("TABLE_SCHEMA") = key.Item("TABLE_SCHEMA") Then
                                    ' Each entry is a sortable key followed by a label; for
                                    ' example, ordinal 3, column Name, varchar of length 50, not
                                    ' nullable gives "03_Name (varchar(50) not null)", while a
                                    ' type with no maximum length gets no parentheses after it.
                                    Array_list.Add(Format(key.Item("ORDINAL_POSITION"), "00") & "_" & key.Item("COLUMN_NAME") & " (" & key.Item("DATA_TYPE") & IIf(key.Item("CHARACTER_MAXIMUM_LENGTH") Is DBNull.Value, "", "(" & key.Item("CHARACTER_MAXIMUM_LENGTH") & ")") & " " & IIf(key.Item("IS_NULLABLE") = "YES", "null", "not null") & ")")
                                    i = i + 1
                                End If
                            Next
                            'En ordonner la liste par colonne
                            Array_list.Sort()

                            'Extraire l'ordonnée
                            For g = 0 To (Array_list.Count - 1)
                                ' Mid from character 4 drops the three-character "03_" prefix, so
                                ' the node shows "Name (varchar(50) not null)" while the earlier
                                ' sort keeps columns in ordinal order rather than by name.
                                Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Item(k).Nodes.Item(0).Nodes.Add(Mid((Array_list.Item(g).ToString), 4, Len(Array_list.Item(g).ToString) - 3))
                                Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Item(k).Nodes.Item(0).Nodes.Item(g).ImageIndex = 4
                                Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Nodes.Item(j).Nodes.Item(0).Nodes.Item(k).Nodes.Item(0).Nodes.Item(g).SelectedImageIndex = 4
                            Next
                            k = k + 1

                            ' The list is shared by all tables, so it must be emptied before the
                            ' next table's columns are gathered.
                            Array_list.Clear()
                        End If
                    Next


                    j = j + 1
                End If

            Next
            MsgBox("Test connection succeeded.", MsgBoxStyle.Information, "Database")


        Catch ex As Exception
            ' Any failure outside the per-database block, such as the first connection being
            ' refused, ends the listing and shows only the error text; the tree keeps whatever was
            ' added before the error.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Me.Close()
    End Sub

    Private Sub ComboBase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBase.SelectedIndexChanged
        ' OK is enabled only while the selected entry is a non-empty name.
        If ComboBase.Items.Item(ComboBase.SelectedIndex) <> "" Then ButOK.Enabled = True Else ButOK.Enabled = False
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Dim i As Integer
        Main.ToolStripStatusLabel1.Text = "SQL Server"
        Me.Close()
        Main.ToolStripBase.Items.Clear()
        For i = 0 To ComboBase.Items.Count - 1
            Main.ToolStripBase.Items.Add(ComboBase.Items.Item(i))
        Next
        ' Main's list is emptied first, so both lists hold the same items in the same order and the index
        ' carries over.
        Main.ToolStripBase.SelectedIndex = ComboBase.SelectedIndex
        ' The query controls are enabled only here, once a database has been chosen.
        Main.ToolStripButExecute.Enabled = True
        Main.TextQuery.Enabled = True

        'DropDown du serveur et des bases
        Main.Tree_View.Nodes.Item(0).Expand()
        ' Expanding node 0 and its first child assumes the Server and Databases nodes created by a
        ' successful test.
        Main.Tree_View.Nodes.Item(0).Nodes.Item(0).Expand()
    End Sub
End Class
