Imports System.Data.SqlClient

Friend Module modCryptography

    Private bInitialRun As Boolean
    Private abKey(31) As Byte
    Private abIV(15) As Byte

	Public Function GetDatabasePassword(ByVal strPassword As String) As String
		'******************************************************************************************
		'   Procedure:   GetDatabasePassword
		'   Description: Decrypts an asc string to get Database password from the register
		'   Modified:    Oct-00
		'******************************************************************************************
		
		Dim strDBPassword As String

		If Not (strPassword = "") Then
            strDBPassword = ReturnLicenceDetails(strPassword)
			GetDatabasePassword = strDBPassword
		End If
		
		
	End Function
	
    Public Function GetLicencePeriod(ByVal strLicenceKey As String) As Integer
		'******************************************************************************************
		'   Procedure:   GetLicencePeriod
		'   Description: Decrypts an asc string to obtain the Registered Period
		'   Modified:    Jan-01
        '   Mod:         Oct-05 - now have two formats for obtaining the period
		'******************************************************************************************
		
        Dim strPeriod As String
        Dim strText As String

        If strLicenceKey <> "" Then

            strText = ReturnLicenceDetails(strLicenceKey)

            If Len(strText) = 15 Then
                If Left(strText, 1) = "M" Then
                    strPeriod = CStr(CInt(Val(Mid(strText, 3, 3))))
                Else
                    strPeriod = CStr(CInt(Val(Left(strText, 4))))
                End If

                GetLicencePeriod = CInt(strPeriod)
			End If 
		End If 
		
	End Function
	
    Public Function GetLicenceCompany(ByVal strLicenceKey As String) As String
		'******************************************************************************************
		'   Procedure:   GetLicenceCompany
		'   Description: Decrypts an asc string to obtain the licenced company
		'   Modified:    Nov-00
		'   Mod:         Oct-05 - now have two formats for obtaining the company
		'******************************************************************************************

        Dim strCompanyName As String
        Dim strText As String

        If Not (strLicenceKey = "") Then

            strText = ReturnLicenceDetails(strLicenceKey)

            If Len(strText) = 15 Then

                'extract the company name from the string
                If Left(strText, 1) = "M" Then
                    'need to strip out the RTP user number within the code
                    strCompanyName = Mid(strText, 6, 2)
                    strCompanyName = Trim(strCompanyName)
                Else
                    strCompanyName = Mid(strText, 5, 3)
                    strCompanyName = Trim(strCompanyName)
                End If

                GetLicenceCompany = strCompanyName

            End If

        End If
		
	End Function
	
    Public Function GetLicenceStart(ByVal strLicenceKey As String) As Date
		'******************************************************************************************
		'   Procedure:   GetLicenceStart
		'   Description: Decrypts an asc string to obtain the Licence Start period
		'   Modified:    Oct-05
		'******************************************************************************************
		
		Dim strStartDate As String
        Dim strText As String
		
        If Not (strLicenceKey = "") Then
            strText = ReturnLicenceDetails(strLicenceKey)
            If Len(strText) = 15 Then
                strStartDate = Mid(strText, 7, 2) & "/" & Mid(strText, 9, 2) & "/" & Mid(strText, 11, 2)
                If strStartDate <> "XX/XX/XX" Then strStartDate = "20" & strStartDate
                GetLicenceStart = CDate(strStartDate)
            End If
        End If
		
	End Function
	
	Public Function GetLicenceVersion(ByVal strLicenceKey As String) As String
		'******************************************************************************************
		'   Procedure:   GetLicenceVersion
		'   Description: Decrypts an asc string to obtain the licence version
		'   Modified:    Oct-05
		'******************************************************************************************
		
        Dim strVersion As String
        Dim strText As String

        If Not (strLicenceKey = "") Then
            strText = ReturnLicenceDetails(strLicenceKey)
            If Len(strText) = 15 Then
                If Left(strText, 1) = "M" Then
                    strVersion = Left(strText, 2)
                Else
                    strVersion = Mid(strText, 14, 2)
                End If
                strVersion = Trim(strVersion)
                GetLicenceVersion = strVersion
            End If
        End If
		
	End Function
	
	Public Function GetLicenceUsers(ByVal strLicenceKey As String) As Integer
		'******************************************************************************************
		'   Procedure:   GetLicenceUsers
		'   Description: Decrypts an asc string to obtain the number of authorised users for webcopy
		'   Modified:    Oct-05
		'******************************************************************************************
            
        Dim intUsers As Integer
        Dim strUsers As String
        Dim strText As String

        If Not (strLicenceKey = "") Then
            strText = ReturnLicenceDetails(strLicenceKey)
            If Len(strText) = 15 Then
                If Left(strText, 1) = "M" Then
                    strUsers = Mid(strText, 14, 2)
                    intUsers = CInt(strUsers)
                Else
                    intUsers = 99
                End If
                GetLicenceUsers = intUsers
            End If
        End If
		
	End Function
	
    Private Function ReturnLicenceDetails(ByVal strEncryptionText As String) As String
		'******************************************************************************************
		'   Function:   ReturnLicenceDetails
		'   Purpose:    Decrypts Asc string to produce a short cleartext string
		'   In:         strEncryptionText                           [String]
		'   Modified:   OCT-05
        '
        '   added ==   09/12/05
		'******************************************************************************************
		
		Dim autfProvider As System.Security.Cryptography.RijndaelManaged
		Dim cstreamCryptoStream As System.Security.Cryptography.CryptoStream
		Dim cstreamDecryptor As System.Security.Cryptography.CryptoStream
		Dim msEncrypted As System.IO.MemoryStream
		Dim msDecrypted As System.IO.MemoryStream
		Dim ab1 As Byte()
        Dim ab2 As Byte()
        Dim strDecryptText As String

        On Error GoTo ErrLabel

        autfProvider = New System.Security.Cryptography.RijndaelManaged
        msEncrypted = New System.IO.MemoryStream
        msDecrypted = New System.IO.MemoryStream

        strEncryptionText = strEncryptionText & "=="

        With autfProvider
            .Key = abKey
            .IV = abIV

            cstreamDecryptor = New System.Security.Cryptography.CryptoStream(msDecrypted, .CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
            cstreamCryptoStream = New System.Security.Cryptography.CryptoStream(cstreamDecryptor, New System.Security.Cryptography.FromBase64Transform(), System.Security.Cryptography.CryptoStreamMode.Write)

            ab1 = System.Text.Encoding.UTF8.GetBytes(strEncryptionText)

            cstreamCryptoStream.Write(ab1, 0, ab1.Length)
            cstreamCryptoStream.Close()

            ab2 = msDecrypted.ToArray()

            strDecryptText = System.Text.Encoding.UTF8.GetString(ab2)
            ReturnLicenceDetails = strDecryptText

        End With

        Exit Function
ErrLabel:
        ReturnLicenceDetails = ""

    End Function

    Private Sub GetCryptographyKey()
        '******************************************************************************************
        '   Procedure:  GetCryptographyKey
        '   Purpose:    Gets the constant key and initialisation vectors
        '******************************************************************************************

        ' Constant Key for encryption (placeholder values, supply the real key)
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

        ' Constant Initialization Vectors for encryption (placeholder values, supply the real IV)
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
