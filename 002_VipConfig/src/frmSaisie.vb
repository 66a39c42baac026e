Option Strict Off
Option Explicit On

Partial Friend Class frmSaisie
	'----------------------------------------------------
	'Variables privées propres à cette instance de classe
	'----------------------------------------------------
	Private WithEvents WinSock As C_ASyncSocket
	Dim VipConfig As C_Configs

	Private _SerialPort As New C_VipPort 'port sélectionné
	Private _Sauve As Boolean 'false = annulation de le l'action par l'utilisateur
	Private _bNew As Boolean

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	'----------------------------------------------------
	'permet de savoir si l'utilisateur a sauver (ou on)
	' retourne true si sauvegardé, false sinon
	'----------------------------------------------------
	Friend ReadOnly Property bSauve() As Boolean
		Get
			bSauve = _Sauve
		End Get
	End Property

	Friend Property bNew() As Boolean
		Get
			bNew = _bNew
		End Get
		Set(ByVal Value As Boolean)
			_bNew = Value
		End Set
	End Property

	Friend Property SerialP() As C_VipPort
		Get
			SerialP = _SerialPort
		End Get
		Set(ByVal Value As C_VipPort)
			_SerialPort = Value
		End Set
	End Property


	Private Sub Chk_bLogin_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chk_bLogin.CheckStateChanged
		If Chk_bLogin.CheckState = System.Windows.Forms.CheckState.Checked Then
			Txt_Login.Enabled = True
			Txt_Password.Enabled = True
		Else
			Txt_Login.Enabled = False
			Txt_Password.Enabled = False
		End If

	End Sub

	Private Sub Btn_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_Cancel.Click
		' Btn_Cancel is also the form's CancelButton, so pressing Escape runs this handler too.
		_Sauve = False
		Me.Hide()
	End Sub

	Private Sub Btn_Ok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_Ok.Click
		If IsIP(Trim(Txt_Ip.Text)) Then
			If IsNumeric(Txt_Port.Text) Then
				' MaxLength 5 on Txt_Port lets values up to 99999 reach this test.
				If Val(Txt_Port.Text) > 0 And Val(Txt_Port.Text) < 65536 Then

					'On sauvegarde l'objet Serial dans la variable
					_SerialPort.Config.Description = Txt_Description.Text
					_SerialPort.Config.Name = Cb_Ports.Text
					_SerialPort.Name = Cb_Ports.Text
					_SerialPort.Config.IP = Txt_Ip.Text
					_SerialPort.Config.PrtNum = Txt_Port.Text
					_SerialPort.Config.Protocol = Cb_Protocol.SelectedIndex
					_SerialPort.Config.ForceCTS = Chk_CTS.Checked
					_SerialPort.Config.ForceDCD = Chk_DCD.Checked
					_SerialPort.Config.ForceDSR = Chk_DSR.Checked
					_SerialPort.Config.ForceRING = Chk_RING.Checked
					_SerialPort.Config.ReconnectAuto = Chk_AutoReconnect.Checked
					_SerialPort.Config.NoDelay = Chk_Nodelay.Checked
					_SerialPort.Config.StrictBaudRate = Chk_StrictBaudrate.Checked
					_SerialPort.Config.bLogin = Chk_bLogin.Checked
					_SerialPort.Config.Login = Txt_Login.Text
					_SerialPort.Config.Password = Txt_Password.Text
					_Sauve = True
					' Only a good entry closes the dialog; a refused one stays open to be mended.
					Me.DialogResult = System.Windows.Forms.DialogResult.OK

				Else
					Beep()
					MsgBox(My.Resources.S158)
				End If
			Else
				Beep()
				MsgBox(My.Resources.S158)
			End If
		Else
			Beep()
			MsgBox(My.Resources.S159)
		End If
	End Sub

	Private Sub Btn_Ping_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_Ping.Click
		If Ping(Trim(Txt_Ip.Text)) Then
			If Not WinSock Is Nothing Then WinSock.Close()
			WinSock = New C_ASyncSocket(Me)
			WinSock.AlwaysRaiseClose = True
			' The banner check always connects to port 23, not to the port typed in Txt_Port.
			WinSock.Connect(Trim(Txt_Ip.Text), 23)

		Else
			MsgBox(My.Resources.S166)
		End If
	End Sub

	Private Sub frmSaisie_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Integer
		Dim PortDejaUtilise As Boolean

		Dim Compteur As Integer
		Dim PortCom As String

		Dim vpconfig As C_Config
		Dim NbPortDisp As Integer

		Me.Text = My.Resources.S157
		Frame1.Text = My.Resources.S144
		Label2.Text = My.Resources.S145
		Label1.Text = My.Resources.S146
		lblHostName.Text = My.Resources.S147
		lblPort.Text = My.Resources.S148
		Label5.Text = My.Resources.S149
		Frame2.Text = My.Resources.S150
		Chk_bLogin.Text = My.Resources.S151
		Label3.Text = My.Resources.S150
		Label4.Text = My.Resources.S152
		Chk_StrictBaudrate.Text = My.Resources.S154
		Btn_Cancel.Text = My.Resources.S155
		Btn_Ok.Text = My.Resources.S156
		Btn_Ping.Text = My.Resources.S192
		Frame3.Text = My.Resources.S167
		Frame6.Text = My.Resources.S168
		Chk_AutoReconnect.Text = My.Resources.S169
		Chk_Nodelay.Text = My.Resources.S171

		'On charge tous les ports initialisé
		VipConfig = New C_Configs
		VipConfig.Charge()

		Cb_Ports.Items.Clear()


		' For a new port, COM1 to COM255 are offered, minus the ports Windows reports and the
		' ports already in the saved configuration.
		If _bNew Then
			Cb_Ports.Enabled = True

			' on va parcourir tous les ports disponible sur le PC
			For Compteur = 1 To 255
				PortDejaUtilise = False
				PortCom = "COM" & Compteur.ToString

				'Voir  si le port Windows ne soit pas déjà utilisé
				' (on balaye la file des Ports système)
				For i = 1 To My.Computer.Ports.SerialPortNames.Count
					'Si port com (windows) déjà utilisé ne pas traiter le port
					If My.Computer.Ports.SerialPortNames(i - 1).ToString = "COM" & Compteur.ToString Then
						PortDejaUtilise = True
						Exit For
					End If
				Next

				'Voir  si le port Virtuel ne soit pas déjà utilisé
				' (on balaye la file des Ports virtuels)
				If PortDejaUtilise = False Then
					For Each vpconfig In VipConfig
						If PortCom = vpconfig.Name Then
							PortDejaUtilise = True
						End If
					Next

				End If

				'Si déjà utilisé  = true on vas au port suivant
				If PortDejaUtilise = False Then
					NbPortDisp += 1
					'on incrémente le compteur et on traite le port disponible
					Cb_Ports.Items.Add("COM" & Compteur.ToString)
				End If
			Next

			' on va afficher Port com 1 par défaut
			If NbPortDisp > 0 Then
				' When no port is free the combo stays empty, and Btn_Ok then stores an empty
				' name.
				Cb_Ports.SelectedIndex = 0
			End If
		Else
			' An existing port keeps its name. The combo holds only that entry and is disabled, so
			' Btn_Ok writes the same name back.
			Cb_Ports.Items.Add(_SerialPort.Config.Name)

			' on va afficher Port COM de la config par défaut
			Cb_Ports.SelectedIndex = 0

			'on interdit de changer de port
			Cb_Ports.Enabled = False
		End If

		'initialisation du combo des protocolers

		Cb_Protocol.Items.Clear()
		' The list order is the stored value: index 0 is Telnet/Rfc2217 and 1 is Raw. Btn_Ok saves
		' SelectedIndex back, so Config.Protocol must be 0 or 1 at this point.
		Cb_Protocol.Items.AddRange(New Object() {"Telnet/Rfc2217", "Raw"})
		Cb_Protocol.SelectedIndex = _SerialPort.Config.Protocol
		'on initialise avec la config existante

		Txt_Description.Text = _SerialPort.Config.Description
		Txt_Ip.Text = _SerialPort.Config.IP
		Txt_Port.Text = _SerialPort.Config.PrtNum
		Chk_CTS.Checked = _SerialPort.Config.ForceCTS
		Chk_DCD.Checked = _SerialPort.Config.ForceDCD
		Chk_DSR.Checked = _SerialPort.Config.ForceDSR
		Chk_RING.Checked = _SerialPort.Config.ForceRING
		Chk_AutoReconnect.Checked = _SerialPort.Config.ReconnectAuto
		Chk_Nodelay.Checked = _SerialPort.Config.NoDelay
		Chk_StrictBaudrate.Checked = _SerialPort.Config.StrictBaudRate
		' This is set after the login and password boxes are filled. The CheckStateChanged handler
		' then enables them to match the loaded setting.
		Chk_bLogin.Checked = _SerialPort.Config.bLogin
		Txt_Login.Text = _SerialPort.Config.Login
		Txt_Password.Text = _SerialPort.Config.Password

	End Sub


	'----------------------------------------------------
	' vérifie la validité d'une IP
	' retourne True si l'IP est conforme
	' retourne False si l'IP n'est pas conforme
	'----------------------------------------------------
	Private Function IsIP(ByVal StrIP As String) As Boolean
		Dim Trame() As String

		IsIP = False

		Try
			Trame = Split(StrIP, ".")
			' The address needs exactly four dot-separated parts, and all of them must be numeric
			' once the dots are removed.
			If UBound(Trame) = 3 And IsNumeric(Replace(StrIP, ".", "")) Then
				IsIP = CInt(CByte(Trame(0))) + CByte(Trame(1)) + CByte(Trame(2)) + CByte(Trame(3)) > 0
			End If

		Catch
			IsIP = False
		End Try
	End Function

	Private Function Ping(ByVal AdresseIP As String) As Boolean
		Dim SSend As System.Net.NetworkInformation.Ping
		Dim POptions As System.Net.NetworkInformation.PingOptions
		Dim BSend() As Byte
		Dim SData As String
		Dim RPing As System.Net.NetworkInformation.PingReply

		SSend = New System.Net.NetworkInformation.Ping
		POptions = New System.Net.NetworkInformation.PingOptions
		Ping = False

		POptions.DontFragment = True
		'Data to send
		SData = "aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa"
		BSend = System.Text.Encoding.ASCII.GetBytes(SData)

		Dim PingTimeOut As Integer
		PingTimeOut = 120
		' The echo reply is awaited for at most 120 ms, with a 32-byte payload. A slower host
		' counts as unreachable, and the TCP check is skipped.
		' An empty or unknown address counts as unreachable too.
		Try
			RPing = SSend.Send(AdresseIP, PingTimeOut, BSend, POptions)
		Catch
			Exit Function
		Finally
			SSend.Dispose()
		End Try

		If RPing.Status = System.Net.NetworkInformation.IPStatus.Success Then
			Ping = True
		Else
			Ping = False
		End If

	End Function

	Private Sub WinSock_ConnectionFailed(ByVal sender As Object, ByVal ex As System.Exception) Handles WinSock.ConnectionFailed
		' Something went wrong while connecting
		MsgBox(My.Resources.S166)
	End Sub

	Private Sub WinSock_DataArrival(ByVal sender As Object, ByVal data() As Byte) Handles WinSock.DataArrival
		Dim value As String

		' Convert the received data into string
		value = System.Text.Encoding.Default.GetString(data)
		' Only the first chunk received is examined, and the socket is closed before the check. A
		' banner split across several reads is therefore not seen.
		WinSock.Close()

		' The match ignores case. InStr returns a position, and any nonzero position counts as
		' True.
		If InStr(UCase(value), "SERVERCOM") Then
			MsgBox(My.Resources.S165)
		Else
			MsgBox(My.Resources.S166)
		End If
	End Sub

End Class
