''' <summary>
''' Builds and sends command frames to the local service over _WinSockIpc.
''' </summary>
Public Class C_MsgIpc

    Private _WinSockIpc As C_ASyncSocket   '' Winsock Ipc

    '' l'enreg envoie la commande pour enregistrer l'event sur le port passé en argument
    '' et le client sera appelé
    Public Sub EnregEvent(ByVal C As String, ByVal P As String, ByVal A As String)
        ' Sends NP_SET_STATE with the three values joined by commas, so a comma inside a value
        ' adds a field.
        Me.InterPDataSend(MsgCommand.NP_SET_STATE, C + "," + P + "," + A)
    End Sub

    '' Envoi d'un message au service
    Public Sub InterPDataSend(ByVal Cmd As Long, ByVal Texte As String)

        ' When not connected, the message is dropped with no error and no retry.
        If _WinSockIpc.State = SocketState.Connected Then
            ' The frame is TTTT, then NN, then the text, with no SSSS field written. TTTT counts
            ' itself and NN, in characters. For example, Cmd 7 with "COM1,1,0" gives "0014" + "07"
            ' + "COM1,1,0". Text of 9994 characters or more, or a Cmd outside 0 to 99, widens the
            ' header.
            _WinSockIpc.Send(Format((Texte.Length + 4 + 2), "0000") + Format(Cmd, "00") + Texte)
        End If
    End Sub


    '' Structure des différentes message 
    '' le message est composé d'un entête de 6 caractères + la chaine de contrôle
    '' L'entête est composée de la taille TTTT sur 4 octets et d'un identifiant du type de message
    '' NNSSSSCCC.....
    '' TTTT = Taille du message
    '' NN  = Identification du message
    '' SSSS= Taille de la chaine de contrôle
    '' Chaine de contrôle "NOMPORT,etat,info"
    Enum MsgCommand As Integer
        ''' <summary>
        ''' These values go out as the two-digit NN code, so they must stay within 0 to 99 and keep
        ''' their numbers.
        ''' </summary>
        NP_SET_STATE = 0            ' = "00"        ' "NP_SET_STATE"     0 permet de changer l'état  
        NP_GET_CONFIG = 1           ' = "01"        ' "NP_GET_CONFIG"    1 envoi de la config au serveur (vers le serveur)
        NP_CREATE = 2               ' = "02"        ' "NP_CREATE"        2 créer un port sur le serveur  
        NP_DELETE = 3               ' = "03"        ' "NP_DELETE"        3 Supprimer un port du serveur
        NP_GET_INFOPORT = 4         ' = "04"        ' ""                 4 récup des info d'un port (vers le serveur)
        NP_CLIENT_ON = 5            ' = "05"        ' "NP_CLIENT_ON"     5 active l'affectation automatique des flux
        NP_CLIENT_OFF = 6           ' = "06"        ' "NP_CLIENT_OFF"    6 désactive l'affectation automatique des flux
        NP_SET_PORT = 7             ' = "07"        ' "NP_SET_PORT"      7 définit le port utilisé pour datatosocket
        NP_SET_EVENT_ON = 8         ' = "08"        ' "NP_SET_EVENT_ON"  8 définit une adresse ip et un port sur lequel le service sera connecté du port spécifié
        NP_SET_EVENT_OFF = 9        ' = "09"        ' "NP_SET_EVENT_OFF" 9 Arrete le connexion au port spécifiés
        NP_NOP = 10                 ' = "10"        ' "NOP"                Aucun message
    End Enum

    Enum MsgEtat As Integer

        NP_SET_SOCKETSTATE = 0      ' 0   état du socket                        (vers le serveur)
        NP_SET_PORTSTATE = 1        ' 1   état du port                          (vers le serveur)
        NP_SET_BAUDRATE = 2         ' 2   configure le débit                    (vers le port vsp)
        NP_SET_DATA = 3             ' 3   taille des données (5,6,7,8)          (vers le port vsp)
        NP_SET_PARITY = 4           ' 4   bit de parité                         (vers le port vsp)
        NP_SET_STOP = 5             ' 5   bit d'arrets                          (vers le port vsp)
        NP_SET_DTR = 6              ' 6   Etat du signal DTR                    (vers le port vsp)
        NP_SET_RTS = 7              ' 7   Etat du signal RTS                    (vers le port vsp)
        NP_SET_DCD = 8              ' 8   Etat du signal DCD                    (vers le serveur)
        NP_SET_DSR = 9              ' 9   Etat du signal DSR                    (vers le serveur)
        NP_SET_CTS = 10             ' 10  Etat du signal CTS                    (vers le serveur)
        NP_SET_RING = 11            ' 11  Etat du signal RING                   (vers le serveur)
        NP_SET_FC = 12              ' 12  Control de flux (Pas de controle, XON/XOFF, Rts/Cts, Dtr/Dsr)  (vers le port vsp)
        NP_SET_IFC = 13             ' 13  Control de flux (Pas de controle, XON/XOFF, Rts/Cts, Dtr/Dsr)  (vers le socket)
        NP_SET_PURGEDATA = 14       ' 14  Efface les buffer de reception et d'emmission
        NP_SET_CONNECTING = 15      ' 15  "vsp:[port] is connecting to server [serveur]"
        NP_SET_PORTCREATED = 16     ' 16  Port created BaudRate(921600) Data(8) Stop(1) Parity(None) Flow(Rts/Cts) IFlow(Xon/Xoff) (vers le serveur)
        NP_SET_PORTDELETED = 17     ' 17  Port réelement deleted
        NP_SET_SOCKETERR_NUM = 18   ' 18  Error on socket. Erreur lors de la connexion au service
        NP_SET_MODEMSTATE = 19      ' 19  Etat des lignes
        NP_SET_SERVERNOTSUPPORTED = 20  ' 20  Le serveur ne supporte pas le port com virtuel. Tentative de changement d'état.
        NP_SET_MODEMSTATE_MASK = 21
        NP_SET_LINESTATE_MASK = 22
        NP_SET_SOCKETERR_DESC = 23
        NP_SET_TX = 24              ' 24  Taille des donnees du port
        NP_SET_RX = 25              ' 25  Taille des données du socket
        NP_DATA_FROM_VSP = 26       ' 26  Octets recu du port vers le socket
        NP_DATA_FROM_SOCKET = 27    ' 27  Octets recu de la liaison qui proviennent de socket pour le port vsp
        NP_DATA_TO_SOCKET = 28
        NP_DATA_TO_VSP = 29

    End Enum
End Class
