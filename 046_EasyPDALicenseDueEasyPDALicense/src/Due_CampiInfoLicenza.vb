''' <summary>
''' Field positions in the split license info, so customer name is field 3 and reseller data field
''' 11.
''' </summary>
Public Enum Due_CampiInfoLicenza
    CampiInfoLicenza_ClienteNome = 3
    CampiInfoLicenza_ClienteIndirizzo = 6
    CampiInfoLicenza_ClienteCAP = 7
    CampiInfoLicenza_ClienteCitta = 8
    CampiInfoLicenza_ClienteProvincia = 9
    CampiInfoLicenza_RivenditoreNome = 10
    CampiInfoLicenza_RivenditoreDati = 11
End Enum
