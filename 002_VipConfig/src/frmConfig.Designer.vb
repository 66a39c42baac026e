<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LstPorts = New System.Windows.Forms.ListBox
        Me.Btn_Add = New System.Windows.Forms.Button
        Me.Btn_Modify = New System.Windows.Forms.Button
        Me.Btn_Delete = New System.Windows.Forms.Button
        Me.Btn_Scan = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LstPorts
        '
        Me.LstPorts.FormattingEnabled = True
        Me.LstPorts.Location = New System.Drawing.Point(12, 12)
        Me.LstPorts.Name = "LstPorts"
        Me.LstPorts.Size = New System.Drawing.Size(300, 186)
        Me.LstPorts.TabIndex = 0
        '
        'Btn_Add
        '
        Me.Btn_Add.Location = New System.Drawing.Point(324, 12)
        Me.Btn_Add.Name = "Btn_Add"
        Me.Btn_Add.Size = New System.Drawing.Size(81, 25)
        Me.Btn_Add.TabIndex = 1
        Me.Btn_Add.Text = "Add"
        '
        'Btn_Modify
        '
        Me.Btn_Modify.Location = New System.Drawing.Point(324, 43)
        Me.Btn_Modify.Name = "Btn_Modify"
        Me.Btn_Modify.Size = New System.Drawing.Size(81, 25)
        Me.Btn_Modify.TabIndex = 2
        Me.Btn_Modify.Text = "Modify"
        '
        'Btn_Delete
        '
        Me.Btn_Delete.Location = New System.Drawing.Point(324, 74)
        Me.Btn_Delete.Name = "Btn_Delete"
        Me.Btn_Delete.Size = New System.Drawing.Size(81, 25)
        Me.Btn_Delete.TabIndex = 3
        Me.Btn_Delete.Text = "Delete"
        '
        'Btn_Scan
        '
        Me.Btn_Scan.Location = New System.Drawing.Point(324, 173)
        Me.Btn_Scan.Name = "Btn_Scan"
        Me.Btn_Scan.Size = New System.Drawing.Size(81, 25)
        Me.Btn_Scan.TabIndex = 4
        Me.Btn_Scan.Text = "Scan"
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 210)
        Me.Controls.Add(Me.LstPorts)
        Me.Controls.Add(Me.Btn_Add)
        Me.Controls.Add(Me.Btn_Modify)
        Me.Controls.Add(Me.Btn_Delete)
        Me.Controls.Add(Me.Btn_Scan)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmConfig"
        Me.Text = "VipConfig"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LstPorts As System.Windows.Forms.ListBox
    Friend WithEvents Btn_Add As System.Windows.Forms.Button
    Friend WithEvents Btn_Modify As System.Windows.Forms.Button
    Friend WithEvents Btn_Delete As System.Windows.Forms.Button
    Friend WithEvents Btn_Scan As System.Windows.Forms.Button

End Class
