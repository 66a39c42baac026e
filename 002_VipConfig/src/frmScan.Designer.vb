<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScan))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Nup_E1 = New System.Windows.Forms.NumericUpDown()
        Me.Nup_S1 = New System.Windows.Forms.NumericUpDown()
        Me.Nup_S2 = New System.Windows.Forms.NumericUpDown()
        Me.Nup_S3 = New System.Windows.Forms.NumericUpDown()
        Me.Nup_S4 = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ListPort = New System.Windows.Forms.ListBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Nup_E1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nup_S1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nup_S2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nup_S3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nup_S4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Nup_E1)
        Me.GroupBox1.Controls.Add(Me.Nup_S1)
        Me.GroupBox1.Controls.Add(Me.Nup_S2)
        Me.GroupBox1.Controls.Add(Me.Nup_S3)
        Me.GroupBox1.Controls.Add(Me.Nup_S4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Nup_E1
        '
        resources.ApplyResources(Me.Nup_E1, "Nup_E1")
        Me.Nup_E1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.Nup_E1.Name = "Nup_E1"
        '
        'Nup_S1
        '
        resources.ApplyResources(Me.Nup_S1, "Nup_S1")
        Me.Nup_S1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.Nup_S1.Name = "Nup_S1"
        '
        'Nup_S2
        '
        resources.ApplyResources(Me.Nup_S2, "Nup_S2")
        Me.Nup_S2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.Nup_S2.Name = "Nup_S2"
        '
        'Nup_S3
        '
        resources.ApplyResources(Me.Nup_S3, "Nup_S3")
        Me.Nup_S3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.Nup_S3.Name = "Nup_S3"
        '
        'Nup_S4
        '
        resources.ApplyResources(Me.Nup_S4, "Nup_S4")
        Me.Nup_S4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.Nup_S4.Name = "Nup_S4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ListPort
        '
        Me.ListPort.FormattingEnabled = True
        resources.ApplyResources(Me.ListPort, "ListPort")
        Me.ListPort.Name = "ListPort"
        '
        'frmScan
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListPort)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScan"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.Nup_E1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nup_S1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nup_S2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nup_S3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nup_S4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Private WithEvents Nup_E1 As System.Windows.Forms.NumericUpDown
    Private WithEvents Nup_S1 As System.Windows.Forms.NumericUpDown
    Private WithEvents Nup_S2 As System.Windows.Forms.NumericUpDown
    Private WithEvents Nup_S3 As System.Windows.Forms.NumericUpDown
    Private WithEvents Nup_S4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ListPort As System.Windows.Forms.ListBox
End Class
