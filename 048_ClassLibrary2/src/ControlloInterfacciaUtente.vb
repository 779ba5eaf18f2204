Imports System.Windows.Forms
Imports System
Imports System.Net.Sockets
Imports System.Security.Cryptography


Friend Module ControlloInterfacciaUtente
    Public dati As String
    Public _svrIP As String
    Public _socketClt As Socket
    Public passPhrase As String = "YOUR_PASSPHRASE_HERE"
End Module
