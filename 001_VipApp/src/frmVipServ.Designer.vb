<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVipServ
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVipServ))
        Me.LstVPort = New System.Windows.Forms.ListBox
        Me.LblInfo = New System.Windows.Forms.Label
        Me.LblClient = New System.Windows.Forms.Label
        Me.AxVSPortAx1 = New AxVSPortLib.AxVSPortAx
        CType(Me.AxVSPortAx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LstVPort
        '
        Me.LstVPort.FormattingEnabled = True
        Me.LstVPort.ItemHeight = 16
        Me.LstVPort.Location = New System.Drawing.Point(13, 14)
        Me.LstVPort.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.LstVPort.Name = "LstVPort"
        Me.LstVPort.Size = New System.Drawing.Size(176, 228)
        Me.LstVPort.TabIndex = 13
        '
        'LblInfo
        '
        Me.LblInfo.BackColor = System.Drawing.SystemColors.Window
        Me.LblInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblInfo.Location = New System.Drawing.Point(13, 256)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(437, 23)
        Me.LblInfo.TabIndex = 14
        Me.LblInfo.Text = "Label1"
        '
        'LblClient
        '
        Me.LblClient.BackColor = System.Drawing.SystemColors.Window
        Me.LblClient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblClient.Location = New System.Drawing.Point(12, 290)
        Me.LblClient.Name = "LblClient"
        Me.LblClient.Size = New System.Drawing.Size(437, 23)
        Me.LblClient.TabIndex = 15
        Me.LblClient.Text = "Label1"
        '
        'AxVSPortAx1
        '
        Me.AxVSPortAx1.Enabled = True
        Me.AxVSPortAx1.Location = New System.Drawing.Point(272, 40)
        Me.AxVSPortAx1.Name = "AxVSPortAx1"
        Me.AxVSPortAx1.OcxState = CType(resources.GetObject("AxVSPortAx1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxVSPortAx1.Size = New System.Drawing.Size(32, 32)
        Me.AxVSPortAx1.TabIndex = 16
        '
        'frmVipServ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(461, 334)
        Me.Controls.Add(Me.AxVSPortAx1)
        Me.Controls.Add(Me.LblClient)
        Me.Controls.Add(Me.LblInfo)
        Me.Controls.Add(Me.LstVPort)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmVipServ"
        Me.Text = "vipServ"
        CType(Me.AxVSPortAx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LstVPort As System.Windows.Forms.ListBox
    Friend WithEvents LblInfo As System.Windows.Forms.Label
    Friend WithEvents LblClient As System.Windows.Forms.Label
    Friend WithEvents AxVSPortAx1 As AxVSPortLib.AxVSPortAx

End Class
