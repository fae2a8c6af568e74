<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sql_connect
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.ButTest = New System.Windows.Forms.Button
        Me.TextServer = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextSqlClient = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextPass = New System.Windows.Forms.TextBox
        Me.TextID = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBase = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ButCancel
        '
        Me.ButCancel.Location = New System.Drawing.Point(223, 241)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButCancel.TabIndex = 6
        Me.ButCancel.Text = "&Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Enabled = False
        Me.ButOK.Location = New System.Drawing.Point(142, 241)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 5
        Me.ButOK.Text = "&OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'ButTest
        '
        Me.ButTest.Location = New System.Drawing.Point(5, 241)
        Me.ButTest.Name = "ButTest"
        Me.ButTest.Size = New System.Drawing.Size(93, 23)
        Me.ButTest.TabIndex = 3
        Me.ButTest.Text = "&Test Connection"
        Me.ButTest.UseVisualStyleBackColor = True
        '
        'TextServer
        '
        Me.TextServer.Location = New System.Drawing.Point(5, 69)
        Me.TextServer.Name = "TextServer"
        Me.TextServer.Size = New System.Drawing.Size(293, 20)
        Me.TextServer.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(2, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Server name :"
        '
        'TextSqlClient
        '
        Me.TextSqlClient.Location = New System.Drawing.Point(5, 21)
        Me.TextSqlClient.Name = "TextSqlClient"
        Me.TextSqlClient.ReadOnly = True
        Me.TextSqlClient.Size = New System.Drawing.Size(293, 20)
        Me.TextSqlClient.TabIndex = 7
        Me.TextSqlClient.TabStop = False
        Me.TextSqlClient.Text = "Microsoft SQL Server (SqlClient)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Data Source :"
        '
        'TextPass
        '
        Me.TextPass.Location = New System.Drawing.Point(91, 138)
        Me.TextPass.Name = "TextPass"
        Me.TextPass.Size = New System.Drawing.Size(197, 20)
        Me.TextPass.TabIndex = 2
        Me.TextPass.UseSystemPasswordChar = True
        '
        'TextID
        '
        Me.TextID.Location = New System.Drawing.Point(91, 110)
        Me.TextID.Name = "TextID"
        Me.TextID.Size = New System.Drawing.Size(197, 20)
        Me.TextID.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "&Password :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "&User name :"
        '
        'ComboBase
        '
        Me.ComboBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBase.Enabled = False
        Me.ComboBase.FormattingEnabled = True
        Me.ComboBase.Location = New System.Drawing.Point(91, 192)
        Me.ComboBase.Name = "ComboBase"
        Me.ComboBase.Size = New System.Drawing.Size(197, 21)
        Me.ComboBase.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 197)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Database :"
        '
        'sql_connect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 269)
        Me.Controls.Add(Me.ComboBase)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextPass)
        Me.Controls.Add(Me.TextID)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.ButTest)
        Me.Controls.Add(Me.TextServer)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextSqlClient)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "sql_connect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Database Connection"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButTest As System.Windows.Forms.Button
    Friend WithEvents TextServer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextSqlClient As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextPass As System.Windows.Forms.TextBox
    Friend WithEvents TextID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBase As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
