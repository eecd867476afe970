' Holds one licence key and checks it against the user's email, company, machine domain, the
' application and the build. The constructor takes a key from the caller, then LoadKeyFromFile
' replaces it, along with the registered email and company in settings, when a .lic file exists in
' the given folder. IsValidKey calls ValidateLicenceDetails, which decrypts the key into the m_
' fields through DecryptKey and then applies each rule in turn, stopping at the first failure.
' AccessToFunction tests bits of a function matrix.
Imports System.IO
Imports System.Globalization


Public Class Licence
    ''' <summary>
    ''' Passkey for the Crypt object built in DecryptKey; the constructor sets it before any
    ''' decryption happens.
    ''' </summary>
    Private LIC_PASSKEY
    Private m_KeyEncrypted As String
    Private m_LicenceFileFolder As String

    Private m_AppID As String
    Private m_CompanyName As String
    Private m_Email As String
    Private m_ExpiryDate As Date
    Private m_HardExpiryDate As Boolean
    Private m_MaxUsers As Integer
    Private m_IsTrial As Boolean
    Private m_UseDomain As Boolean
    Private m_DomainName As String
    Private m_FunctionMatrix As Long

    Public Property KeyEncrypted As String
        Get
            Return m_KeyEncrypted
        End Get
        Set(value As String)
            m_KeyEncrypted = value
        End Set
    End Property

    Public Property FunctionMatrix As Long
        Get
            Return m_FunctionMatrix
        End Get
        Set(value As Long)
            m_FunctionMatrix = value
        End Set
    End Property

    Public Sub New(ByVal EncryptedKey As String, ByVal LicenceFileFolder As String)
        LIC_PASSKEY = "LICENCE_PASSKEY_PLACEHOLDER"
        m_KeyEncrypted = EncryptedKey
        m_LicenceFileFolder = LicenceFileFolder
        ' Runs after m_KeyEncrypted is assigned, so a key read from the licence file replaces the
        ' one passed in.
        Call LoadKeyFromFile()

    End Sub


    ReadOnly Property IsTrial As Boolean
        Get
            Return m_IsTrial
        End Get
    End Property

    Private Function DecryptKey() As Boolean
        'decrypt the key and read out the values (m_*)


        Dim DecList As String()
        Dim theKey As Crypt

        Try
            theKey = New Crypt(LIC_PASSKEY)
            DecList = Split(theKey.DecryptData(m_KeyEncrypted), ",")

            ' The decrypted text must hold exactly ten comma-separated fields in this order: app
            ' ID, company, email, expiry date, max users, trial flag, domain flag, domain name,
            ' hard-expiry flag, function matrix.
            If DecList.Length <> 10 Then
                WriteLogDebug(1, "Key has wrong number of values (" & DecList.Length & ")")
                Return False
            End If

            m_AppID = DecList(0)
            m_CompanyName = DecList(1)
            m_Email = DecList(2)
            ' The date is parsed with Australian culture, so the day comes before the month: 03/04
            ' followed by a year reads as 3 April. Any parse or conversion failure below lands in
            ' the Catch and returns False.
            m_ExpiryDate = DateTime.Parse(DecList(3), (CultureInfo.CreateSpecificCulture("en-AU")))
            m_MaxUsers = CInt(DecList(4))
            m_IsTrial = CBool(DecList(5))
            m_UseDomain = CBool(DecList(6))
            m_DomainName = DecList(7)
            m_HardExpiryDate = CBool(DecList(8))
            m_FunctionMatrix = CLng(DecList(9))

            Return True
        Catch ex As Exception
            WriteLogDebug(1, "ERROR: Error getting licence: " & ex.Message)

            Return False
        End Try

    End Function

    Public Function IsValidKey(ByVal CompanyName As String) As Boolean
        Dim Status As Boolean
        Dim DomainName As String = UCase(Environment.UserDomainName)

        WriteLogDebug(1, "Company Name (in Administrator/Settings): " & CompanyName)
        WriteLogDebug(1, "Domain Name: " & DomainName)


        Status = ValidateLicenceDetails(My.Settings.Key, _
                         CompanyName, _
                         My.Settings.RegisteredEmail, _
                         DomainName, _
                         APP_ID)

        Return Status

    End Function
    Private Function ValidateLicenceDetails(ByVal Key As String, _
                      ByVal CompanyName As String, _
                      ByVal Email As String, _
                      ByVal DomainName As String, _
                      ByVal AppID As String) As Boolean

        ' Commas are removed because the key fields are split on commas, so a licensed name cannot
        ' contain one: Acme, Inc is compared as Acme Inc.
        Dim strCleanCompanyName As String = Replace(CompanyName, ",", "")

        If DecryptKey() = False Then
            ValidateLicenceDetails = False
            WriteLogDebug(1, "ERROR: Invalid licence. Error decrypting licence key. ")
            Exit Function
        End If

        WriteLogDebug(2, "Trial: " & m_IsTrial)
        WriteLogDebug(2, "Domain Licence: " & m_UseDomain)
        WriteLogDebug(2, "Clean Company Name: " & strCleanCompanyName)

        ' Domain and company are checked only for domain licences, and the company check is
        ' skipped for trials. Email and app ID below are always compared exactly.
        If m_UseDomain = True Then
            If m_DomainName <> DomainName Then
                WriteLogDebug(1, "ERROR: Invalid licence. Invalid Domain Name. ")
                ValidateLicenceDetails = False
                Exit Function
            End If

            If m_CompanyName <> strCleanCompanyName And m_IsTrial = False Then
                WriteLogDebug(1, "ERROR: Invalid licence. Invalid Company Name. ")
                ValidateLicenceDetails = False
                Exit Function
            End If
        End If

        If m_Email <> Email Then
            WriteLogDebug(1, "ERROR: Invalid licence. Invalid Email Address. ")
            ValidateLicenceDetails = False
            Exit Function
        End If

        If m_AppID <> AppID Then
            WriteLogDebug(1, "ERROR: Invalid licence. Licence not valid for this application. ")
            ValidateLicenceDetails = False
            Exit Function
        End If

        WriteLogDebug(1, "Licence Expires: " & m_ExpiryDate)
        ' A trial expires against the current time, whatever its expiry kind.
        If m_IsTrial And m_ExpiryDate < Date.Now Then
            WriteLogDebug(1, "ERROR: Invalid licence. Trial Licence has expired.")
            ValidateLicenceDetails = False
            Exit Function
        End If

        ' A hard expiry compares with now. Otherwise the expiry is compared with the plug-in's
        ' build date, so a licence keeps working on builds made before it expired but rejects any
        ' later build.
        If m_HardExpiryDate Then
            If m_ExpiryDate < Date.Now Then
                WriteLogDebug(1, "ERROR: Invalid licence. Licence has expired (hard expiry date).")
                ValidateLicenceDetails = False
                Exit Function
            End If
        Else
            If m_ExpiryDate < BUILD_DATE Then
                WriteLogDebug(1, "ERROR: Invalid licence. Licence not valid for this build date: " & BUILD_DATE)
                ValidateLicenceDetails = False
                Exit Function
            End If
        End If

        If m_IsTrial Then
            WriteLogDebug(1, "*** TRIAL VERSION ***")
        End If

        WriteLogDebug(1, "Licence is OK.")
        ValidateLicenceDetails = True

    End Function


    'get the key and details from the file, and set the user options so the form knows about them
    Private Function LoadKeyFromFile() As Boolean
        Dim strInFile As String
        Dim ValidKeyExists As Boolean = True

        Dim objInFile As StreamReader

        Try
            'get the licence file path
            Dim strLicenceFileName As String = APP_SHORT_NAME & ".lic"
            Dim strLicenceFilePath As String

            WriteLogDebug(2, "Licence File Name: " & strLicenceFileName)

            strLicenceFilePath = m_LicenceFileFolder & "\" & strLicenceFileName

            WriteLogDebug(1, "Looking for licence file: " & strLicenceFilePath)

            'check that file exists
            If My.Computer.FileSystem.FileExists(strLicenceFilePath) Then

                WriteLogDebug(1, "Licence file exists.")
            Else
                strLicenceFilePath = ""
                WriteLogDebug(1, "Licence file does not exist. Reading from user options.")
                ' Without the file, the key passed to the constructor and the saved settings stay
                ' as they are.
                Return False

            End If

            'read the file.

            objInFile = New StreamReader(strLicenceFilePath)

            m_KeyEncrypted = objInFile.ReadLine
            'set the user options so when the form is displayed, it knows about them.

            My.Settings.Key = m_KeyEncrypted
            My.Settings.RegisteredEmail = objInFile.ReadLine
            My.Settings.RegisteredCompany = objInFile.ReadLine
            objInFile.Close()
            ' Saving means IsValidKey later reads the file's email from My.Settings.
            My.Settings.Save()

        Catch ex As Exception
            WriteLogDebug(1, "ERROR: Could not read licence file. Reading from user options. Error: " & ex.Message)
            strInFile = ""


            Return False
        End Try

        Return ValidKeyExists

    End Function

    ''' <summary>
    ''' Every bit of CheckFunction must be set in the matrix. With matrix 5 (binary 101), checking 4
    ''' gives True, checking 2 gives False, and checking 6 gives False because bit 2 is missing.
    ''' </summary>
    Public Function AccessToFunction(ByVal FunctoinMatrix As Long, ByVal CheckFunction As Long)
        Return (FunctoinMatrix And CheckFunction) = CheckFunction
    End Function
End Class
