Imports System
Imports System.Windows.Forms

<ComClass(License2bit.ClassId, License2bit.InterfaceId, License2bit.EventsId)> _
Public Class License2bit
    Public Const ClassId As String = "1EE8B225-A353-4DFB-9D66-F4F37AD8F7D7"
    Public Const InterfaceId As String = "47025720-CBB0-4C04-AE9D-B83582F8E0C8"
    Public Const EventsId As String = "1491A42B-3FB2-4308-98DB-9EFD42D83082"

    Dim obj As frmLicense

    Dim ipAddressSvr As String
    Public Shared appType As String ' indica il tipo di applicazione: EG440, j4201...

    Public Event errorEvent()

    Friend Function errore()
        ' Fa scattare un evento indicando che e' scaduto il tempo massimo di licenza
        obj.timerLicenza.Enabled = False
        RaiseEvent errorEvent()
    End Function

    Public Sub StartClient(ByVal tipoApplicazione As String, ByVal ipSvr As String)

        'attivo form
        'se possibile carica la licenza e gestisci il tutto via client/svr

        'carica connessione
        'carica CheckLicence verificando che sia tutto ok


        ipAddressSvr = ipSvr
        _svrIP = ipSvr
        appType = tipoApplicazione
        obj = New frmLicense
        obj.refInterface = Me
        obj.Visible = False
        obj.WindowState = FormWindowState.Minimized
        obj.Show()
        obj.FirstTest()

    End Sub

    Public Function getModuloState(ByVal numModulo As Integer) As Boolean

        obj._clt.StartClient(ipAddressSvr, Me)
        dati = "PAR_" & appType & "_" & numModulo
        obj._clt.sendData(_socketClt, Me)
        'tornera' un valore binario sotto forma di stringa, da convertire in booleano
        If obj._clt.getRisposta = "1" Then
            getModuloState = True
        Else
            getModuloState = False
        End If

    End Function


    ' Torna la data in cui i dati sono stati estratti dal DB del server. Formato: YYYYMMDDHHMM    
    Public Function getLicenseDate() As String
        obj._clt.StartClient(ipAddressSvr, Me)
        dati = "LICENSEDATE_0"
        obj._clt.sendData(_socketClt, Me)
        getLicenseDate = obj._clt.getRisposta
    End Function

    ' Torna il numero seriale del dispositivo a cui il server sta riferendosi.
    Public Function getSerialNumber() As String
        obj._clt.StartClient(ipAddressSvr, Me)
        dati = "SERIAL_0"
        obj._clt.sendData(_socketClt, Me)
        getSerialNumber = obj._clt.getRisposta
    End Function

    ' Torna il nome del cliente a cui appartiene il dispositivo stesso.
    Public Function getCustomerName() As String
        obj._clt.StartClient(ipAddressSvr, Me)
        dati = "LICENSENAME_0"
        obj._clt.sendData(_socketClt, Me)
        getCustomerName = obj._clt.getRisposta
    End Function

    Public Sub releaseLicenza()
        ' Chiede al server di liberarlo.
        obj._clt.StartClient(ipAddressSvr, Me)
        dati = "RELEASELICENSE_" & appType
        obj._clt.sendData(_socketClt, Me)
    End Sub

    Public Function getParameter(ByVal indiceParametro As Integer) As String
        obj._clt.StartClient(ipAddressSvr, Me)
        dati = "GETPARAM_" & appType & "_" & indiceParametro
        getParameter = obj._clt.sendData(_socketClt, Me)
    End Function

End Class
