Namespace ProgUpdate
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectDatabaseType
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
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnLocalDB = New System.Windows.Forms.Button()
        Me.btnSQLEXpress = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Black
        Me.lblMessage.Location = New System.Drawing.Point(51, 80)
        Me.lblMessage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(527, 109)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Install SQL Server"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnLocalDB
        '
        Me.btnLocalDB.Location = New System.Drawing.Point(73, 222)
        Me.btnLocalDB.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnLocalDB.Name = "btnLocalDB"
        Me.btnLocalDB.Size = New System.Drawing.Size(132, 63)
        Me.btnLocalDB.TabIndex = 1
        Me.btnLocalDB.Text = "Install Local DB"
        Me.btnLocalDB.UseVisualStyleBackColor = True
        '
        'btnSQLEXpress
        '
        Me.btnSQLEXpress.Location = New System.Drawing.Point(235, 222)
        Me.btnSQLEXpress.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSQLEXpress.Name = "btnSQLEXpress"
        Me.btnSQLEXpress.Size = New System.Drawing.Size(132, 63)
        Me.btnSQLEXpress.TabIndex = 2
        Me.btnSQLEXpress.Text = "Install SQL Express"
        Me.btnSQLEXpress.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(400, 222)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(132, 63)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSelectDatabaseType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = My.Resources.Resources.ProgUpdBkg
        Me.ClientSize = New System.Drawing.Size(631, 321)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSQLEXpress)
        Me.Controls.Add(Me.btnLocalDB)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmSelectDatabaseType"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnLocalDB As System.Windows.Forms.Button
    Friend WithEvents btnSQLEXpress As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
End Namespace
