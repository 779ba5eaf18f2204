' Decides whether this device is licensed by building a key from its wireless and Ethernet
' hardware addresses, encrypting it and looking it up in a local SQL CE license table. When a row
' matches, its encrypted info column is decrypted, split into fields and handed back by reference
' as a Collection, and the first field is checked against the decrypted key. The local database
' connection must be available first; otherwise a message is shown and the check fails. Failures
' are logged and turned into a False or Nothing result rather than thrown.
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Utils
Imports EasyPDA_NET.Due.NET
Imports OpenNETCF.Net.NetworkInformation
Imports System.Data.SqlServerCe
Imports log4net
Imports Due.Utils.Due_ReflectionUtils
Public Class Due_LicenseManager
    Implements IDisposable

    Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_LicenseManager))

    ''' <summary>
    ''' Returns True only when a row whose c column equals the encrypted key is found and the
    ''' decoded info confirms it; parametriLicenza is replaced only in that case.
    ''' </summary>
    Public Function IsLicenzaValida(ByRef parametriLicenza As Collection) As Boolean
        ' Without a local connection the check fails at once, leaving parametriLicenza untouched.
        If Not Due_OrderManDAL.EnsureLocalDbConnection() Then
            Due_OrderManDAL.ShowNoLocalDbConnectionMessage()
            Return False
        End If

        Try
            Dim availableNetworkInterfaces As List(Of INetworkInterface)
            availableNetworkInterfaces = Due_NetUtils.AvailableNetworkInterfaces()
            ' A Nothing list fails the check, but an empty list goes on with an empty key.
            If availableNetworkInterfaces Is Nothing Then
                _log.Warn("LoadMacAddresses: Nessuna interfaccia di rete trovata")
                Return False
            End If

            Dim chiaveLicenza As String

            chiaveLicenza = String.Empty
            For Each networkInterface As INetworkInterface In availableNetworkInterfaces
                ' Addresses are concatenated in enumeration order with colons stripped, so the key
                ' depends on both the number and the order of matching interfaces.
                If networkInterface.NetworkInterfaceType = NetworkInterfaceType.Wireless80211 Or networkInterface.NetworkInterfaceType = NetworkInterfaceType.Ethernet Then
                    chiaveLicenza &= networkInterface.GetPhysicalAddress.ToString.Replace(":", String.Empty)
                End If
            Next
            _log.Info("chiaveLicenza (plain) = " & chiaveLicenza)

            ' Column c holds encrypted keys, so both the query and the row check use the encrypted
            ' form.
            chiaveLicenza = Due_CryptoUtils.EnCryptEx(chiaveLicenza, Due_CryptoUtils.key)

            Using adapter As SqlCeDataAdapter = New SqlCeDataAdapter("Select * from PIZ_tabLicenzePDA where c=@c", Due_OrderManDAL.GlobalLocalDbConnection)
                adapter.SelectCommand.Parameters.AddWithValue("@c", chiaveLicenza)
                Using licenzaDataSet As DataSet = New DataSet()
                    adapter.Fill(licenzaDataSet, "Licenza")
                    Dim infoLicenza As String
                    Dim i As Integer

                    For i = 0 To licenzaDataSet.Tables("Licenza").Rows.Count - 1
                        ' Rows that don't match set the result to False and the loop continues;
                        ' with no rows at all the default False is returned.
                        If CStr(licenzaDataSet.Tables("Licenza").Rows(i).Item("c")) = chiaveLicenza Then
                            ' A DBNull info column is decoded as an empty string.
                            If Not licenzaDataSet.Tables("Licenza").Rows(i).Item("d") Is System.DBNull.Value Then
                                infoLicenza = CStr(licenzaDataSet.Tables("Licenza").Rows(i).Item("d"))
                            Else
                                infoLicenza = ""
                            End If
                            'Chiave valida
                            IsLicenzaValida = True
                            ' The function's own return variable is passed ByRef, so the decode
                            ' step can turn True back to False when field 0 differs from the
                            ' device's addresses.
                            parametriLicenza = DecodeLicenseExtendedInfo(infoLicenza, chiaveLicenza, IsLicenzaValida)
                            Exit Function
                        Else
                            IsLicenzaValida = False
                        End If
                    Next
                End Using
            End Using
        Catch ex As Exception
            ' Any exception during lookup or decoding reports the license as invalid.
            _log.Error("IsLicenzaValida: " & GetExtendedDescription(ex), ex)
            Return False
        End Try
    End Function

    Private Function DecodeLicenseExtendedInfo(ByVal cryptedInfo As String, ByVal MACAddress As String, ByRef isInfoStringValid As Boolean) As Collection
        Dim c As Collection
        Dim i As Integer

        Try
            c = New Collection
            ' Decryption happens inside the Try, so a failure here returns Nothing instead of a
            ' partial collection.
            cryptedInfo = Due_CryptoUtils.DeCryptEx(cryptedInfo, Due_CryptoUtils.key)

            Dim result() As String = SplitContent(cryptedInfo)

            'la prima informazione è il MAC Address
            If result.GetLength(0) > 0 Then
                ' The stored key is decrypted back to the plain address string, because field 0
                ' holds the address unencrypted.
                If Due_CryptoUtils.DeCryptEx(MACAddress, Due_CryptoUtils.key) = result(0) Then
                    isInfoStringValid = True
                Else
                    isInfoStringValid = False
                End If
            End If

            ' VB Collection indexes start at 1, so Item(1) holds field 0, the address.
            For i = 0 To result.GetLength(0) - 1
                c.Add(result(i))
            Next

            Return c
        Catch ex As Exception
            _log.Error("DecodeLicenseExtendedInfo: " & GetExtendedDescription(ex), ex)
            Return Nothing
        End Try
    End Function


    '    parametri licenza
    'restituisce un collection dove gli elementi sono posizionati secondo il seguente schema

    '0       mac address
    '1       tipo
    '2       numero moduli
    '3       nome_cliente
    '4       data_scadenza
    '5       tipo_scadenza      '1= prova,
    '6       Indirizzo
    '7       CAP
    '8       Citta
    '9       Provincia
    '10      Nome Rivenditore
    '11      Dati Rivenditore
    Private Function SplitContent(ByVal content As String) As String()
        Try
            Dim newContent As String
            ' The three-character separator is mapped to one character so Split can use it, e.g.
            ' "A%$%B%$%C" gives {"A","B","C"}; a literal "§" in the content also splits.
            newContent = content.Replace("%$%", "§")
            Dim senza_mac() As String = newContent.Split("§"c)
            Return senza_mac
        Catch ex As Exception
            _log.Error("SplitContent: " & GetExtendedDescription(ex), ex)
            Dim newContent As String
            ' If the content is Nothing, Replace throws and the caller receives the one-element
            ' array {"1"}.
            newContent = "1"
            Dim senza_mac() As String = newContent.Split("§"c)
            Return senza_mac
        End Try
    End Function

    ''' <summary>
    ''' Only records that disposal happened; no resources are held or released.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto il modello Disposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Non modificare questo codice. Inserire il codice di pulitura in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Guards Dispose(Boolean) against running its body twice.
    ''' </summary>
    Private disposedValue As Boolean = False        ' Per rilevare chiamate ridondanti

#End Region

End Class
