''' <summary>
''' Main window: lists the ports of ConfigIp.ini and saves each change made through frmSaisie.
''' </summary>
Public Class frmConfig

    ''' <summary>
    ''' RefreshList adds one line per entry in collection order, so a LstPorts index is also an
    ''' index into VipConfig; Modify and Delete rely on this.
    ''' </summary>
    Dim VipConfig As New C_Configs

    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VipConfig.Charge()
        RefreshList()
    End Sub

    Private Sub RefreshList()
        LstPorts.Items.Clear()
        For Each cfg As C_Config In VipConfig
            LstPorts.Items.Add(cfg.Name & "  " & cfg.IP & ":" & cfg.PrtNum & "  " & cfg.Description)
        Next
    End Sub

    ''' <summary>
    ''' The file is written and the list rebuilt after every change, which keeps list indices
    ''' matching the collection.
    ''' </summary>
    Private Sub Sauve()
        VipConfig.Sauve()
        RefreshList()
    End Sub

    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click
        Dim saisie As New frmSaisie
        saisie.bNew = True
        saisie.ShowDialog(Me)
        ' The entry is added and the file written only when the dialog reports bSauve.
        If saisie.bSauve Then
            VipConfig.Add(saisie.SerialP.Config)
            Sauve()
        End If
    End Sub

    ''' <summary>
    ''' frmSaisie writes the changes into the selected entry itself, and only when they are saved.
    ''' </summary>
    Private Sub Btn_Modify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Modify.Click
        ' With nothing selected SelectedIndex is -1, so the handler returns before indexing the
        ' collection.
        If LstPorts.SelectedIndex < 0 Then Exit Sub
        Dim saisie As New frmSaisie
        saisie.SerialP.Config = VipConfig(LstPorts.SelectedIndex)
        saisie.ShowDialog(Me)
        If saisie.bSauve Then Sauve()
    End Sub

    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Delete.Click
        If LstPorts.SelectedIndex < 0 Then Exit Sub
        ' There is no confirmation step: the entry is removed and the file rewritten at once.
        VipConfig.RemoveAt(LstPorts.SelectedIndex)
        Sauve()
    End Sub

    Private Sub Btn_Scan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Scan.Click
        Dim scan As New frmScan
        ' Nothing the scan dialog does is read back here, and the list is not refreshed
        ' afterwards.
        scan.ShowDialog(Me)
    End Sub

End Class
