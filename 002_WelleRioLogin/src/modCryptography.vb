Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Module modCryptography

    Private bInitialRun As Boolean
    Private abKey(31) As Byte
    Private abIV(15) As Byte

    Public Function GetDatabasePassword(ByVal strPassword As String) As String

        Dim strCryptResponse As String

        If strPassword = "" Then
            Exit Function
        End If

        'Decode the supplied text
        strCryptResponse = ReturnLicenceDetails(strPassword)

        GetDatabasePassword = strCryptResponse

    End Function

    Public Function GetLicencePeriod(ByVal strLicenceKey As String) As Integer

        Dim nPeriod As Integer
        Dim strPeriod As String
        Dim strCryptResponse As String

        If strLicenceKey = "" Then
            Exit Function
        End If

        'Decode the licence key
        strCryptResponse = ReturnLicenceDetails(strLicenceKey)

        If Len(strCryptResponse) <> 15 Then
            Exit Function
        End If
        strPeriod = CStr(CInt(Val(Left(strCryptResponse, 4))))

        nPeriod = strPeriod

        GetLicencePeriod = nPeriod

    End Function

    Public Function aGetLicenceCompany(ByVal strLicenceKey As String) As String

        Dim strCompany As String

        Dim strCryptResponse As String

        If strLicenceKey = "" Then
            Exit Function
        End If

        'Decode the licence key
        strCryptResponse = ReturnLicenceDetails(strLicenceKey)

        If Len(strCryptResponse) <> 15 Then
            Exit Function
        End If
        strCompany = Mid(strCryptResponse, 5, 3)
        strCompany = Trim(strCompany)

        aGetLicenceCompany = strCompany

    End Function

    Public Function GetLicenceStart(ByVal strLicenceKey As String) As Date

        Dim dtStart As Date
        Dim strDate As String
        Dim strCryptResponse As String
        Dim strYear As String
        Dim nYear As Integer

        If strLicenceKey = "" Then
            Exit Function
        End If

        'Decode the licence key
        strCryptResponse = ReturnLicenceDetails(strLicenceKey)

        If Len(strCryptResponse) <> 15 Then
            Exit Function
        End If
        strDate = Mid(strCryptResponse, 8, 2) & "/" & Mid(strCryptResponse, 10, 2) & "/" & Mid(strCryptResponse, 12, 2)
        nYear = DateTime.Today.Year
        strYear = Left(nYear.ToString, 2)
        strDate = strYear & strDate
        If IsDate(strDate) Then
            dtStart = CDate(strDate)
        End If

        GetLicenceStart = dtStart

    End Function

    Public Function GetLicenceVersion(ByVal strLicenceKey As String) As String

        Dim strWelleRioVersion As String
        Dim strCryptResponse As String

        If strLicenceKey = "" Then
            Exit Function
        End If

        'Decode the licence key
        strCryptResponse = ReturnLicenceDetails(strLicenceKey)

        If Len(strCryptResponse) <> 15 Then
            Exit Function
        End If
        strWelleRioVersion = Mid(strCryptResponse, 14, 2)
        strWelleRioVersion = Trim(strWelleRioVersion)

        GetLicenceVersion = strWelleRioVersion

    End Function

    Private Function ReturnLicenceDetails(ByVal strEncryptionText As String) As String

        On Error GoTo ErrHandler

        Dim bytIn() As Byte
        Dim bytOut() As Byte

        Dim moEncryptionMethod As RijndaelManaged = New RijndaelManaged
        Dim moCryptoStream As CryptoStream
        Dim moBase64Stream As CryptoStream
        Dim moInMemoryStream As MemoryStream
        Dim moOutMemoryStream As MemoryStream

        'Initialise the encryption method variables
        Call GetCryptographyKey()

        'Initialise the memory streams
        moInMemoryStream = New MemoryStream()
        moOutMemoryStream = New MemoryStream()

        strEncryptionText = strEncryptionText & "=="

        'Set the keys equal to the values obtained in the function
        moEncryptionMethod.Key = abKey
        moEncryptionMethod.IV = abIV

        'Build a CryptoStream that decrypts the data, fed by a CryptoStream
        'that does the Base64 decoding.
        moBase64Stream = New CryptoStream(moOutMemoryStream, moEncryptionMethod.CreateDecryptor, CryptoStreamMode.Write)
        moCryptoStream = New CryptoStream(moBase64Stream, New FromBase64Transform(), CryptoStreamMode.Write)

        'Create the bytes to be decoded
        bytIn = System.Text.Encoding.UTF8.GetBytes(strEncryptionText)

        'Place the bytes in the CryptoStream
        moCryptoStream.Write(bytIn, 0, bytIn.Length)

        'Close the crypto stream so that the final blocks are written.
        'If we don't do this, an exception will occur because of the incomplete
        'block.
        moCryptoStream.Close()

        'Create the bytes to hold the decoded string
        bytOut = moOutMemoryStream.ToArray()

        'Once we have the bytes, we can just convert everything to the
        'unencrypted string with the UTF8 encoding.
        ReturnLicenceDetails = System.Text.Encoding.UTF8.GetString(bytOut)

        Exit Function

ErrHandler:
        ReturnLicenceDetails = ""
        Throw New Exception(Err.Description.ToString)

    End Function

    Private Sub GetCryptographyKey()

        ' Create the key, an array of 32 bytes (256 bit key).
        abKey(0) = 0
        abKey(1) = 0
        abKey(2) = 0
        abKey(3) = 0
        abKey(4) = 0
        abKey(5) = 0
        abKey(6) = 0
        abKey(7) = 0
        abKey(8) = 0
        abKey(9) = 0
        abKey(10) = 0
        abKey(11) = 0
        abKey(12) = 0
        abKey(13) = 0
        abKey(14) = 0
        abKey(15) = 0
        abKey(16) = 0
        abKey(17) = 0
        abKey(18) = 0
        abKey(19) = 0
        abKey(20) = 0
        abKey(21) = 0
        abKey(22) = 0
        abKey(23) = 0
        abKey(24) = 0
        abKey(25) = 0
        abKey(26) = 0
        abKey(27) = 0
        abKey(28) = 0
        abKey(29) = 0
        abKey(30) = 0
        abKey(31) = 0


        ' Initialisation vector.
        abIV(0) = 0
        abIV(1) = 0
        abIV(2) = 0
        abIV(3) = 0
        abIV(4) = 0
        abIV(5) = 0
        abIV(6) = 0
        abIV(7) = 0
        abIV(8) = 0
        abIV(9) = 0
        abIV(10) = 0
        abIV(11) = 0
        abIV(12) = 0
        abIV(13) = 0
        abIV(14) = 0
        abIV(15) = 0

    End Sub

End Module
