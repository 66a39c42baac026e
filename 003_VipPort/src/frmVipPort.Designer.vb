<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVipPort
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVipPort))
        Me.Btn_Quitter = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Lbl_Info = New System.Windows.Forms.Label
        Me.Lbl_Index = New System.Windows.Forms.Label
        Me.Lbl_OpenClose = New System.Windows.Forms.Label
        Me.AxVSPortAx1 = New AxVSPortLib.AxVSPortAx
        CType(Me.AxVSPortAx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Btn_Quitter
        '
        Me.Btn_Quitter.Location = New System.Drawing.Point(72, 14)
        Me.Btn_Quitter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Btn_Quitter.Name = "Btn_Quitter"
        Me.Btn_Quitter.Size = New System.Drawing.Size(100, 28)
        Me.Btn_Quitter.TabIndex = 2
        Me.Btn_Quitter.Text = "Quitter"
        Me.Btn_Quitter.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'Timer2
        '
        Me.Timer2.Interval = 500
        '
        'Lbl_Info
        '
        Me.Lbl_Info.Location = New System.Drawing.Point(16, 92)
        Me.Lbl_Info.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_Info.Name = "Lbl_Info"
        Me.Lbl_Info.Size = New System.Drawing.Size(272, 28)
        Me.Lbl_Info.TabIndex = 4
        Me.Lbl_Info.Text = "-"
        Me.Lbl_Info.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Index
        '
        Me.Lbl_Index.AutoSize = True
        Me.Lbl_Index.Location = New System.Drawing.Point(16, 75)
        Me.Lbl_Index.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_Index.Name = "Lbl_Index"
        Me.Lbl_Index.Size = New System.Drawing.Size(13, 17)
        Me.Lbl_Index.TabIndex = 5
        Me.Lbl_Index.Text = "-"
        Me.Lbl_Index.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_OpenClose
        '
        Me.Lbl_OpenClose.AutoSize = True
        Me.Lbl_OpenClose.Location = New System.Drawing.Point(16, 50)
        Me.Lbl_OpenClose.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_OpenClose.Name = "Lbl_OpenClose"
        Me.Lbl_OpenClose.Size = New System.Drawing.Size(43, 17)
        Me.Lbl_OpenClose.TabIndex = 7
        Me.Lbl_OpenClose.Text = "Close"
        Me.Lbl_OpenClose.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AxVSPortAx1
        '
        Me.AxVSPortAx1.Enabled = True
        Me.AxVSPortAx1.Location = New System.Drawing.Point(233, 10)
        Me.AxVSPortAx1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.AxVSPortAx1.Name = "AxVSPortAx1"
        Me.AxVSPortAx1.OcxState = CType(resources.GetObject("AxVSPortAx1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxVSPortAx1.Size = New System.Drawing.Size(32, 32)
        Me.AxVSPortAx1.TabIndex = 8
        '
        'frmVipPort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(312, 132)
        Me.Controls.Add(Me.AxVSPortAx1)
        Me.Controls.Add(Me.Lbl_OpenClose)
        Me.Controls.Add(Me.Lbl_Index)
        Me.Controls.Add(Me.Lbl_Info)
        Me.Controls.Add(Me.Btn_Quitter)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmVipPort"
        Me.Text = "Form1"
        CType(Me.AxVSPortAx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_Quitter As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Lbl_Info As System.Windows.Forms.Label
    Friend WithEvents Lbl_Index As System.Windows.Forms.Label
    Friend WithEvents Lbl_OpenClose As System.Windows.Forms.Label
    Friend WithEvents AxVSPortAx1 As AxVSPortLib.AxVSPortAx

End Class
