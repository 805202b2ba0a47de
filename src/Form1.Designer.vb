Namespace ProgUpdate
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.btnProxySettings = New System.Windows.Forms.Button()
        Me.btnInstallSQLServer = New System.Windows.Forms.Button()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnProxySettings
        '
        Me.btnProxySettings.Location = New System.Drawing.Point(73, 222)
        Me.btnProxySettings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnProxySettings.Name = "btnProxySettings"
        Me.btnProxySettings.Size = New System.Drawing.Size(132, 63)
        Me.btnProxySettings.TabIndex = 0
        Me.btnProxySettings.Text = "Proxy Settings"
        Me.btnProxySettings.UseVisualStyleBackColor = True
        '
        'btnInstallSQLServer
        '
        Me.btnInstallSQLServer.Location = New System.Drawing.Point(235, 222)
        Me.btnInstallSQLServer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnInstallSQLServer.Name = "btnInstallSQLServer"
        Me.btnInstallSQLServer.Size = New System.Drawing.Size(132, 63)
        Me.btnInstallSQLServer.TabIndex = 1
        Me.btnInstallSQLServer.Text = "Install SQL Server"
        Me.btnInstallSQLServer.UseVisualStyleBackColor = True
        '
        'lblResult
        '
        Me.lblResult.BackColor = System.Drawing.Color.Transparent
        Me.lblResult.ForeColor = System.Drawing.Color.Black
        Me.lblResult.Location = New System.Drawing.Point(51, 80)
        Me.lblResult.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(527, 109)
        Me.lblResult.TabIndex = 2
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = My.Resources.Resources.ProgUpdBkg
        Me.ClientSize = New System.Drawing.Size(631, 321)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.btnInstallSQLServer)
        Me.Controls.Add(Me.btnProxySettings)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ProgUpdate"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnProxySettings As System.Windows.Forms.Button
    Friend WithEvents btnInstallSQLServer As System.Windows.Forms.Button
    Friend WithEvents lblResult As System.Windows.Forms.Label
End Class
End Namespace
