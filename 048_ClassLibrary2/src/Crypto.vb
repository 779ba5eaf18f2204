Imports System
Imports System.Text
Imports System.Security.Cryptography

Public Class Crypto

    Private Class WinApi

        Private Const ALG_CLASS_HASH As Integer = 32768
        Private Const ALG_TYPE_ANY As Integer = 0
        Private Const ALG_CLASS_DATA_ENCRYPT As Integer = 24576
        Private Const ALG_TYPE_STREAM As Integer = 2048
        Private Const ALG_TYPE_BLOCK As Integer = 1536
        Private Const ALG_SID_DES As Integer = 1
        Private Const ALG_SID_RC4 As Integer = 1
        Private Const ALG_SID_RC2 As Integer = 2
        Private Const ALG_SID_MD5 As Integer = 3

        Public Const MS_DEF_PROV As String = "Microsoft Base Cryptographic Provider v1.0"
        Public Const PROV_RSA_FULL As Integer = 1
        Public Const CRYPT_VERIFYCONTEXT As Integer = &HF0000000
        Public Const CRYPT_EXPORTABLE As Integer = &H1

        Private Const CryptDll As String = "advapi32.dll"
        Private Const KernelDll As String = "kernel32.dll"

        Declare Function CryptAcquireContext Lib "advapi32.dll" Alias "CryptAcquireContext" (ByRef phProv As System.IntPtr, <MarshalAs(UnmanagedType.LPStr)> ByVal pszContainer As String, <MarshalAs(UnmanagedType.LPStr)> ByVal pszProvider As String, ByVal dwProvType As Integer, ByVal dwFlags As Integer) As Boolean
        Declare Function CryptReleaseContext Lib "advapi32.dll" Alias "CryptReleaseContext" (ByVal hProv As System.IntPtr, ByVal dwFlags As Integer) As Boolean

        Declare Function CryptDeriveKey Lib "advapi32.dll" Alias "CryptDeriveKey" (ByVal hProv As System.IntPtr, ByVal Algid As Integer, ByVal hBaseData As System.IntPtr, ByVal dwFlags As Integer, ByRef phKey As System.IntPtr) As Boolean
        Declare Function CryptCreateHash Lib "advapi32.dll" Alias "CryptCreateHash" (ByVal hProv As System.IntPtr, ByVal Algid As Integer, ByVal hKey As System.IntPtr, ByVal dwFlags As Integer, ByRef phHash As System.IntPtr) As Boolean
        Declare Function CryptHashData Lib "advapi32.dll" Alias "CryptHashData" (ByVal hHash As System.IntPtr, ByVal pbData As Byte(), ByVal dwDataLen As Integer, ByVal dwFlags As Integer) As Boolean

        Declare Function CryptEncrypt Lib "advapi32.dll" Alias "CryptEncrypt" (ByVal hKey As System.IntPtr, ByVal hHash As System.IntPtr, ByVal Final As Boolean, ByVal dwFlags As Integer, ByVal pbData As Byte(), ByRef pdwDataLen As Integer, ByVal dwBufLen As Integer) As Boolean
        Declare Function CryptDecrypt Lib "advapi32.dll" Alias "CryptDecrypt" (ByVal hKey As System.IntPtr, ByVal hHash As System.IntPtr, ByVal Final As Boolean, ByVal dwFlags As Integer, ByVal pbData As Byte(), ByRef pdwDataLen As Integer) As Boolean

        Declare Function CryptDestroyHash Lib "advapi32.dll" Alias "CryptDestroyHash" (ByVal hHash As System.IntPtr) As Boolean
        Declare Function CryptDestroyKey Lib "advapi32.dll" Alias "CryptDestroyKey" (ByVal hKey As System.IntPtr) As Boolean

        Declare Function GetLastError Lib "kernel32.dll" Alias "GetLastError" () As Integer
        Declare Function FormatMessage Lib "kernel32.dll" Alias "FormatMessage" (ByVal dwFlags As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpSource As String, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As StringBuilder, ByVal nSize As Integer, ByVal Arguments As String()) As Integer

        Public Const FORMAT_MESSAGE_FROM_SYSTEM As Integer = 4096

        ' Standard constant values
        Public Shared ReadOnly CALG_MD5 As Integer = ALG_CLASS_HASH Or ALG_TYPE_ANY Or ALG_SID_MD5
        Public Shared ReadOnly CALG_DES As Integer = ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_BLOCK Or ALG_SID_DES
        Public Shared ReadOnly CALG_RC2 As Integer = ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_BLOCK Or ALG_SID_RC2
        Public Shared ReadOnly CALG_RC4 As Integer = ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_STREAM Or ALG_SID_RC4
    End Class

    Private Sub New()
        MyBase.New()
    End Sub


    Public Shared Function Encrypt(ByVal passphrase As String, ByVal data As Byte()) As Byte()
        Dim bEncrypted As Byte() = Nothing ' - encrypted buffer
        Dim hCryptProv As System.IntPtr = System.IntPtr.Zero ' - crypto service handle
        Dim hKey As System.IntPtr = System.IntPtr.Zero ' - crypto functions

        Try
            ' Get handle to user default provider
            If Not WinApi.CryptAcquireContext(hCryptProv, Nothing, WinApi.MS_DEF_PROV, WinApi.PROV_RSA_FULL, WinApi.CRYPT_VERIFYCONTEXT) Then Failed("CryptAcquireContext")

            ' Generate session key derived from the user password
            hKey = GetCryptoKey(hCryptProv, passphrase)

            Dim dwToEncryptLen As Integer = data.Length
            Dim dwdwEncryptLen As Integer = dwToEncryptLen
            ' Prepare data for encryption
            If Not (WinApi.CryptEncrypt(hKey, System.IntPtr.Zero, True, 0, Nothing, dwToEncryptLen, dwdwEncryptLen)) Then Failed("CryptEncrypt")

            ' Encrypt data
            bEncrypted = New Byte(dwToEncryptLen - 1) {}
            System.Buffer.BlockCopy(data, 0, bEncrypted, 0, data.Length)
            dwToEncryptLen = data.Length
            dwdwEncryptLen = bEncrypted.Length
            If Not (WinApi.CryptEncrypt(hKey, System.IntPtr.Zero, True, 0, bEncrypted, dwToEncryptLen, dwdwEncryptLen)) Then Failed("CryptEncrypt")
        Finally
            If Not hKey.Equals(System.IntPtr.Zero) Then
                ' Destroy session key
                WinApi.CryptDestroyKey(hKey)
            End If
            If Not hCryptProv.Equals(System.IntPtr.Zero) Then
                ' Release provider handle
                WinApi.CryptReleaseContext(hCryptProv, 0)
            End If
        End Try
        Return bEncrypted
    End Function

    Public Shared Function Decrypt(ByVal passphrase As String, ByVal data As Byte()) As Byte()
        Dim bEncrypted As Byte() = CType(data.Clone(), Byte())
        Dim bDecrypted As Byte() = Nothing
        Dim hCryptProv As System.IntPtr = System.IntPtr.Zero
        Dim hKey As System.IntPtr = System.IntPtr.Zero

        Try
            If Not WinApi.CryptAcquireContext(hCryptProv, Nothing, WinApi.MS_DEF_PROV, WinApi.PROV_RSA_FULL, WinApi.CRYPT_VERIFYCONTEXT) Then Failed("CryptAcquireContext")
            hKey = GetCryptoKey(hCryptProv, passphrase)

            Dim dwDecryptLen As Integer = bEncrypted.Length
            If Not (WinApi.CryptDecrypt(hKey, System.IntPtr.Zero, True, 0, bEncrypted, dwDecryptLen)) Then Failed("CryptDecrypt")

            bDecrypted = New Byte(dwDecryptLen - 1) {}
            System.Buffer.BlockCopy(bEncrypted, 0, bDecrypted, 0, dwDecryptLen)
        Finally
            If Not hKey.Equals(System.IntPtr.Zero) Then
                WinApi.CryptDestroyKey(hKey)
            End If
            If Not hCryptProv.Equals(System.IntPtr.Zero) Then
                WinApi.CryptReleaseContext(hCryptProv, 0)
            End If
        End Try
        Return bDecrypted
    End Function


    Private Shared Function GetCryptoKey(ByVal hProv As System.IntPtr, ByVal passphrase As String) As System.IntPtr
        Dim hHash As System.IntPtr = System.IntPtr.Zero
        Dim hKey As System.IntPtr = System.IntPtr.Zero

        Try
            ' Create hash
            If Not (WinApi.CryptCreateHash(hProv, WinApi.CALG_MD5, System.IntPtr.Zero, 0, hHash)) Then Failed("CryptCreateHash")

            ' Hash password
            Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(passphrase)
            If Not (WinApi.CryptHashData(hHash, data, data.Length, 0)) Then Failed("CryptHashData")

            ' Create block cipher session key based on hash of the password
            If Not (WinApi.CryptDeriveKey(hProv, WinApi.CALG_RC2, hHash, 1, hKey)) Then Failed("CryptDeriveKey")
        Finally
            If Not hHash.Equals(System.IntPtr.Zero) Then ' Destroy hash
                WinApi.CryptDestroyHash(hHash)
            End If
        End Try
        Return hKey
    End Function

    Private Shared Sub Failed(ByVal command As String)
        Dim dwLastError As Integer = WinApi.GetLastError()
        Dim sLastError As New StringBuilder(500)
        Try
            WinApi.FormatMessage(WinApi.FORMAT_MESSAGE_FROM_SYSTEM, Nothing, dwLastError, 0, sLastError, 500, Nothing)
        Catch
            sLastError.Append("N/A.")
        End Try
        Throw New SystemException([String].Format("{0} failed." & vbCrLf & "Last error - 0x{1:x}." & vbCrLf & "Error message - {2}", command, dwLastError, sLastError.ToString()))
    End Sub

End Class
