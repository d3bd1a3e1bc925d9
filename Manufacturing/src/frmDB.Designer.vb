<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDB))
        Me.grpFile = New System.Windows.Forms.GroupBox()
        Me.btnFileBrowse = New System.Windows.Forms.Button()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optFile = New System.Windows.Forms.RadioButton()
        Me.grpServer = New System.Windows.Forms.GroupBox()
        Me.optUserIDPwd = New System.Windows.Forms.RadioButton()
        Me.grpUserIDPwd = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.optWinCred = New System.Windows.Forms.RadioButton()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optServer = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.grpFile.SuspendLayout()
        Me.grpServer.SuspendLayout()
        Me.grpUserIDPwd.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFile
        '
        Me.grpFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFile.Controls.Add(Me.btnFileBrowse)
        Me.grpFile.Controls.Add(Me.txtFile)
        Me.grpFile.Controls.Add(Me.Label1)
        Me.grpFile.Location = New System.Drawing.Point(12, 12)
        Me.grpFile.Name = "grpFile"
        Me.grpFile.Size = New System.Drawing.Size(430, 63)
        Me.grpFile.TabIndex = 0
        Me.grpFile.TabStop = False
        Me.grpFile.Text = "  "
        '
        'btnFileBrowse
        '
        Me.btnFileBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFileBrowse.Location = New System.Drawing.Point(349, 22)
        Me.btnFileBrowse.Name = "btnFileBrowse"
        Me.btnFileBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnFileBrowse.TabIndex = 2
        Me.btnFileBrowse.Text = "Browse"
        Me.btnFileBrowse.UseVisualStyleBackColor = True
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Location = New System.Drawing.Point(72, 24)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(271, 20)
        Me.txtFile.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "File Path:"
        '
        'optFile
        '
        Me.optFile.AutoSize = True
        Me.optFile.Checked = True
        Me.optFile.Location = New System.Drawing.Point(27, 10)
        Me.optFile.Name = "optFile"
        Me.optFile.Size = New System.Drawing.Size(174, 17)
        Me.optFile.TabIndex = 1
        Me.optFile.TabStop = True
        Me.optFile.Text = "SQL Server CE (File) Database "
        Me.optFile.UseVisualStyleBackColor = True
        '
        'grpServer
        '
        Me.grpServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpServer.Controls.Add(Me.optUserIDPwd)
        Me.grpServer.Controls.Add(Me.grpUserIDPwd)
        Me.grpServer.Controls.Add(Me.optWinCred)
        Me.grpServer.Controls.Add(Me.txtDatabase)
        Me.grpServer.Controls.Add(Me.Label3)
        Me.grpServer.Controls.Add(Me.txtServer)
        Me.grpServer.Controls.Add(Me.Label2)
        Me.grpServer.Enabled = False
        Me.grpServer.Location = New System.Drawing.Point(12, 81)
        Me.grpServer.Name = "grpServer"
        Me.grpServer.Size = New System.Drawing.Size(430, 196)
        Me.grpServer.TabIndex = 2
        Me.grpServer.TabStop = False
        Me.grpServer.Text = "  "
        '
        'optUserIDPwd
        '
        Me.optUserIDPwd.AutoSize = True
        Me.optUserIDPwd.Checked = True
        Me.optUserIDPwd.Location = New System.Drawing.Point(18, 100)
        Me.optUserIDPwd.Name = "optUserIDPwd"
        Me.optUserIDPwd.Size = New System.Drawing.Size(131, 17)
        Me.optUserIDPwd.TabIndex = 6
        Me.optUserIDPwd.TabStop = True
        Me.optUserIDPwd.Text = "User ID and Password"
        Me.optUserIDPwd.UseVisualStyleBackColor = True
        '
        'grpUserIDPwd
        '
        Me.grpUserIDPwd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpUserIDPwd.Controls.Add(Me.Label4)
        Me.grpUserIDPwd.Controls.Add(Me.txtPwd)
        Me.grpUserIDPwd.Controls.Add(Me.txtUserID)
        Me.grpUserIDPwd.Controls.Add(Me.Label5)
        Me.grpUserIDPwd.Location = New System.Drawing.Point(6, 102)
        Me.grpUserIDPwd.Name = "grpUserIDPwd"
        Me.grpUserIDPwd.Size = New System.Drawing.Size(418, 88)
        Me.grpUserIDPwd.TabIndex = 5
        Me.grpUserIDPwd.TabStop = False
        Me.grpUserIDPwd.Text = "  "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "User ID:"
        '
        'txtPwd
        '
        Me.txtPwd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPwd.Location = New System.Drawing.Point(68, 50)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(344, 20)
        Me.txtPwd.TabIndex = 3
        '
        'txtUserID
        '
        Me.txtUserID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserID.Location = New System.Drawing.Point(68, 24)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(344, 20)
        Me.txtUserID.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Password:"
        '
        'optWinCred
        '
        Me.optWinCred.AutoSize = True
        Me.optWinCred.Location = New System.Drawing.Point(18, 76)
        Me.optWinCred.Name = "optWinCred"
        Me.optWinCred.Size = New System.Drawing.Size(175, 17)
        Me.optWinCred.TabIndex = 4
        Me.optWinCred.Text = "Use Windows Login Credentials"
        Me.optWinCred.UseVisualStyleBackColor = True
        '
        'txtDatabase
        '
        Me.txtDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatabase.Location = New System.Drawing.Point(74, 50)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(350, 20)
        Me.txtDatabase.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Database:"
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.Location = New System.Drawing.Point(74, 24)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(350, 20)
        Me.txtServer.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Server:"
        '
        'optServer
        '
        Me.optServer.AutoSize = True
        Me.optServer.Location = New System.Drawing.Point(27, 80)
        Me.optServer.Name = "optServer"
        Me.optServer.Size = New System.Drawing.Size(215, 17)
        Me.optServer.TabIndex = 3
        Me.optServer.Text = "SQL Server [Express] (Server) Database"
        Me.optServer.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(367, 283)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConnect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnConnect.Location = New System.Drawing.Point(286, 283)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(75, 23)
        Me.btnConnect.TabIndex = 4
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'frmDB
        '
        Me.AcceptButton = Me.btnConnect
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(454, 319)
        Me.Controls.Add(Me.optServer)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpServer)
        Me.Controls.Add(Me.optFile)
        Me.Controls.Add(Me.grpFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manufacturing - Database"
        Me.grpFile.ResumeLayout(False)
        Me.grpFile.PerformLayout()
        Me.grpServer.ResumeLayout(False)
        Me.grpServer.PerformLayout()
        Me.grpUserIDPwd.ResumeLayout(False)
        Me.grpUserIDPwd.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpFile As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optFile As System.Windows.Forms.RadioButton
    Friend WithEvents btnFileBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents grpServer As System.Windows.Forms.GroupBox
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optServer As System.Windows.Forms.RadioButton
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpUserIDPwd As System.Windows.Forms.GroupBox
    Friend WithEvents optUserIDPwd As System.Windows.Forms.RadioButton
    Friend WithEvents optWinCred As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnConnect As System.Windows.Forms.Button
End Class
