Imports System.Collections.Generic
Imports LansaTra.AccpacAPI

''' <summary>
''' Validates a 52-character license key. The hyphen-free LicenseKey is cut by substring properties
''' into product code, serial number, yyyyMMdd expiry date and a 32-character unlocking code. Active
''' accepts the key if either check passes: ActiveNewMethod hashes the configured client ID and
''' name, and ActiveOldMethod hashes Licensee, each together with product, serial and expiry. Each
''' check compares that hash with the unlocking code after DeSalinate has dropped every second
''' character from both. Only registered product codes pass, and the Expired overloads and
''' DateExpired compare the expiry field with today.
''' </summary>
Public Class LicenseInformation
    ''' <summary>
    ''' Registered by the constructor; both Active checks reject a key whose first six characters
    ''' are not in the registered set.
    ''' </summary>
    Private Const PRODUCT_CODE_EXPRESS As String = "100007"
    Private Const PRODUCT_CODE_ENTERPRISE As String = "100009"
    Private Const PRODUCT_CODE_FAST_DATABASE_MANAGEMENT As String = "100008"
    Private Const PRODUCT_CODE_FAST_DBTOOLS As String = "100019"

    ''' <summary>
    ''' Fixed-width year, month, day, so an ordinal string comparison of two such dates matches
    ''' their order in time, which Expired relies on.
    ''' </summary>
    Public Const ACCPAC_DATE_FORMAT As String = "yyyyMMdd"

    ''' <summary>
    ''' GetHash keeps its running value below TEN_TO_16 by subtracting TEN_TO_15, and GetSalt keeps
    ''' only the last eight decimal digits of the tick count by taking it modulo TEN_TO_8.
    ''' </summary>
    Private Const TEN_TO_16 As Long = 10000000000000000
    Private Const TEN_TO_15 As Long = 1000000000000000
    Private Const TEN_TO_8 As Long = 100000000
    ''' <summary>
    ''' SEVEN multiplies the salt and SIXTEEN offsets it; SIXTEEN is also the starting value of
    ''' GetHash.
    ''' </summary>
    Private Const SEVEN As Long = 9369319
    Private Const SIXTEEN As Long = 1678540739916801

    ''' <summary>
    ''' Layout of the hyphen-free key: characters 0-5 product, 6-11 serial, 12-19 expiry, 20-51
    ''' unlocking code; the lengths add up to LICENSE_KEY_LENGTH.
    ''' </summary>
    Private Const PRODUCT_CODE_OFFSET As Integer = 0
    Private Const PRODUCT_CODE_LENGTH As Integer = 6
    Private Const SERIAL_NUMBER_ZEROES As String = "000000"
    Private Const SERIAL_NUMBER_OFFSET As Integer = 6
    Private Const SERIAL_NUMBER_LENGTH As Integer = 6
    Public Const EXPIRY_DATE_OFFSET As Integer = 12
    Public Const EXPIRY_DATE_LENGTH As Integer = 8
    Private Const UNLOCKING_CODE_OFFSET As Integer = 20
    Private Const UNLOCKING_CODE_LENGTH As Integer = 32
    Private Const LICENSE_KEY_LENGTH As Integer = 52

    ''' <summary>
    ''' Name that LicensedToLansaTra expects as the licensee or client name.
    ''' </summary>
    Private Const LansaTraSoftwareInc As String = "LANSATRA SOFTWARE INC"

    Private _sLicensee As String = Nothing
    Private _sActivationCode As String = Nothing

    ''' <summary>
    ''' Used as a set: each code is both key and value.
    ''' </summary>
    Private ReadOnly _dProductCodes As Dictionary(Of String, String) = New Dictionary(Of String, String)
#Region "Constructor"
    ''' <summary>
    ''' Registers the four built-in product codes; callers can add more through AddProductCode
    ''' before calling Active.
    ''' </summary>
    Public Sub New()
        AddProductCode(PRODUCT_CODE_EXPRESS)
        AddProductCode(PRODUCT_CODE_ENTERPRISE)
        AddProductCode(PRODUCT_CODE_FAST_DATABASE_MANAGEMENT)
        AddProductCode(PRODUCT_CODE_FAST_DBTOOLS)
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Null, empty, whitespace and already-present codes are skipped, so repeated calls do not
    ''' throw on duplicates.
    ''' </summary>
    Public Sub AddProductCode(ByVal sProductCode As String)
        If (Not String.IsNullOrWhiteSpace(sProductCode) AndAlso Not _dProductCodes.ContainsKey(sProductCode)) Then _dProductCodes.Add(sProductCode, sProductCode)
    End Sub

    ''' <summary>
    ''' A Nothing argument returns False before reaching ContainsKey, which would throw on a null
    ''' key.
    ''' </summary>
    Public Function HasProductCode(ByVal sProductCode As String) As Boolean
        Return sProductCode IsNot Nothing AndAlso _dProductCodes.ContainsKey(sProductCode)
    End Function
#End Region

#Region "Instance Properties"
    ''' <summary>
    ''' Returns String.Empty instead of Nothing when the configuration reports no installation or no
    ''' client ID, so callers can read Length without a null check.
    ''' </summary>
    Public ReadOnly Property SageClientID() As String
        Get
            Dim oAccpacConfig As LansaTra.AccpacAPI.AccpacConfig = LansaTra.AccpacAPI.AccpacConfig.GetInstance()
            If (Not oAccpacConfig.IsInstalled) Then
                Return String.Empty
            ElseIf (oAccpacConfig.ClientID Is Nothing) Then
                Return String.Empty
            Else
                Return oAccpacConfig.ClientID
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same rule as SageClientID, applied to the client name.
    ''' </summary>
    Public ReadOnly Property SageClientName() As String
        Get
            Dim oAccpacConfig As LansaTra.AccpacAPI.AccpacConfig = LansaTra.AccpacAPI.AccpacConfig.GetInstance()
            If (Not oAccpacConfig.IsInstalled) Then
                Return String.Empty
            ElseIf (oAccpacConfig.ClientName Is Nothing) Then
                Return String.Empty
            Else
                Return oAccpacConfig.ClientName
            End If
        End Get
    End Property
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Every Or operand is evaluated, so the configuration is queried on each reference to
    ''' SageClientID and SageClientName; any missing part makes the key inactive before hashing.
    ''' </summary>
    Public Function ActiveNewMethod() As Boolean
        If (String.IsNullOrEmpty(SageClientID) Or String.IsNullOrEmpty(SageClientName) Or Me.ProductCode Is Nothing Or Me.SerialNumber Is Nothing Or Me.ExpiryDate Is Nothing Or Me.UnlockingCode Is Nothing) Then
            Return False
        ElseIf (SageClientID.Length = 0 Or SageClientName.Length = 0 Or Me.LicenseKey.Length = 0) Then
            Return False
        ElseIf (Not _dProductCodes.ContainsKey(Me.ProductCode)) Then
            Return False
        Else
            ' The hash covers client ID followed by client name, product, serial and expiry.
            ' Interleaving it with a clock-based salt and then keeping every second character
            ' leaves only the hash digits, so the salt never affects the result.
            Dim sPending As String = DeSalinate(HashItLong((SageClientID + SageClientName), Me.ProductCode, Me.SerialNumber, Me.ExpiryDate))
            ' The code's 32 characters reduce to the 16 at even positions, so the match needs a
            ' 16-digit hash; the odd positions are ignored.
            Dim sCode As String = DeSalinate(Me.UnlockingCode)
            Return sPending = sCode
        End If
    End Function

    ''' <summary>
    ''' Same check as ActiveNewMethod, but the hashed name is Licensee, so this path does not read
    ''' the accounting configuration.
    ''' </summary>
    Public Function ActiveOldMethod() As Boolean
        If (Me.Licensee Is Nothing Or Me.ProductCode Is Nothing Or Me.SerialNumber Is Nothing Or Me.ExpiryDate Is Nothing Or Me.UnlockingCode Is Nothing) Then
            Return False
        ElseIf (Me.Licensee.Length = 0 Or Me.LicenseKey.Length = 0) Then
            Return False
        ElseIf (Not _dProductCodes.ContainsKey(Me.ProductCode)) Then
            Return False
        Else
            Dim sPending As String = DeSalinate(HashItLong(Me.Licensee, Me.ProductCode, Me.SerialNumber, Me.ExpiryDate))
            Dim sCode As String = DeSalinate(Me.UnlockingCode)
            Return sPending = sCode
        End If
    End Function

    Public Function Active() As Boolean
        ' Or evaluates both checks even when the first succeeds.
        Return Me.ActiveNewMethod() Or Me.ActiveOldMethod()
    End Function

    ''' <summary>
    ''' For positive iDays the test is inclusive: with iDays = 30 it holds once the expiry day falls
    ''' within the next 30 days, the 30th included. For zero or negative iDays it is strict: with 0
    ''' it holds only after the expiry day has passed. A short key gives a Nothing ExpiryDate, which
    ''' String.Compare ranks lowest, so the test holds.
    ''' </summary>
    Public Function Expired(ByVal iDays As Integer) As Integer
        Dim dDateToExpire As DateTime

        If (iDays > 0) Then
            dDateToExpire = DateTime.Now
            dDateToExpire = dDateToExpire.AddDays(iDays)

            Return String.Compare(dDateToExpire.ToString(ACCPAC_DATE_FORMAT), Me.ExpiryDate, StringComparison.Ordinal) >= 0
        Else
            dDateToExpire = DateTime.Now
            dDateToExpire = dDateToExpire.AddDays(iDays)

            Return String.Compare(dDateToExpire.ToString(ACCPAC_DATE_FORMAT), Me.ExpiryDate, StringComparison.Ordinal) > 0
        End If
    End Function

    Public Function Expired(ByVal iDays As Integer, ByRef iDaysToExpire As Integer) As Boolean
        ' Midnight today, so the span counts whole days to the parsed expiry, which also has no
        ' time part.
        Dim dToday As DateTime = New DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day, 0, 0, 0)
        Dim oTimeSpan As TimeSpan

        ' Example: an expiry ten days after today gives 10. A past date gives 0, and so does an
        ' unparsable one, which DateExpired replaces with the current moment.
        oTimeSpan = Me.DateExpired - dToday

        If (oTimeSpan.Days > 0) Then
            iDaysToExpire = oTimeSpan.Days
        Else
            iDaysToExpire = 0
        End If

        ' The returned flag comes from the string comparison, not from the span.
        Return Me.Expired(iDays)
    End Function

    ''' <summary>
    ''' Parses the eight-digit expiry with the invariant culture and falls back to the current
    ''' moment instead of throwing.
    ''' </summary>
    Public ReadOnly Property DateExpired() As DateTime
        Get
            Dim dExpiry As DateTime
            If (Not DateTime.TryParseExact(Me.ExpiryDate, ACCPAC_DATE_FORMAT, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dExpiry)) Then
                Return DateTime.Now
            Else
                Return dExpiry
            End If
        End Get
    End Property

    Public Property Licensee() As String
        Get
            Return _sLicensee
        End Get
        Set(ByVal value As String)
            _sLicensee = value
        End Set
    End Property

    ''' <summary>
    ''' Hyphens are removed on assignment, so the field offsets apply equally to a key typed in
    ''' groups.
    ''' </summary>
    Public Property LicenseKey() As String
        Get
            Return _sActivationCode
        End Get
        Set(ByVal value As String)
            If (value IsNot Nothing) Then
                _sActivationCode = value.Replace("-", "")
            Else
                _sActivationCode = value
            End If
        End Set
    End Property

    Public Property ProductCode() As String
        Get
            Try
                ' Substring throws when the key is too short; the catch turns that into Nothing,
                ' as in the other field properties.
                If String.IsNullOrEmpty(Me.LicenseKey) Then Return Nothing
                Return Me.LicenseKey.Substring(PRODUCT_CODE_OFFSET, PRODUCT_CODE_LENGTH)
            Catch ex1 As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Requires all 52 characters, then rejoins the four fields with hyphens; any characters past
    ''' 52 are left out.
    ''' </summary>
    Public ReadOnly Property FormattedLicenseKey() As String
        Get
            Try
                If String.IsNullOrEmpty(Me.LicenseKey) Then
                    Return Nothing
                ElseIf Me.LicenseKey.Length < LICENSE_KEY_LENGTH Then
                    Return Nothing
                Else
                    Return String.Format("{0}-{1}-{2}-{3}", Me.ProductCode, Me.SerialNumber, Me.ExpiryDate, Me.UnlockingCode)
                End If
            Catch ex1 As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String
        Get
            Try
                If String.IsNullOrEmpty(Me.LicenseKey) Then Return Nothing
                Return Me.LicenseKey.Substring(SERIAL_NUMBER_OFFSET, SERIAL_NUMBER_LENGTH)
            Catch ex1 As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property ExpiryDate() As String
        Get
            Try
                If String.IsNullOrEmpty(Me.LicenseKey) Then Return Nothing
                Return Me.LicenseKey.Substring(EXPIRY_DATE_OFFSET, EXPIRY_DATE_LENGTH)
            Catch ex1 As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property UnlockingCode() As String
        Get
            Try
                If String.IsNullOrEmpty(Me.LicenseKey) Then Return Nothing
                Return Me.LicenseKey.Substring(UNLOCKING_CODE_OFFSET, UNLOCKING_CODE_LENGTH)
            Catch ex1 As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property LicensedToLansaTra() As Boolean
        Get
            Dim bLicensedToLansaTra As Boolean = False

            ' Requires the enterprise code with an all-zero serial. Without a licensee, the client
            ' name must match exactly, case included; with a licensee, case is ignored under the
            ' current culture.
            If (Me.ProductCode = PRODUCT_CODE_ENTERPRISE And Me.SerialNumber = SERIAL_NUMBER_ZEROES) Then
                If (Me.Licensee Is Nothing) Then
                    bLicensedToLansaTra = Me.SageClientName.Equals(LansaTraSoftwareInc)
                Else
                    bLicensedToLansaTra = Me.Licensee.Equals(LansaTraSoftwareInc, StringComparison.CurrentCultureIgnoreCase)
                End If
            End If

            Return bLicensedToLansaTra
        End Get
    End Property
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Rolling hash over UTF-16 code units: shift left by 3, add the code, then subtract TEN_TO_15
    ''' until the value is below TEN_TO_16. For example, 12,500,000,000,000,000 drops three times to
    ''' 9,500,000,000,000,000. Because the value stays under 10^16, the shift stays well inside Long
    ''' range.
    ''' </summary>
    Private Function GetHash(ByVal s As String) As String
        Dim iHash As Long = SIXTEEN
        Dim ch1 As Char

        For Each ch1 In s.ToCharArray()
            Dim b As Long = AscW(ch1)

            iHash <<= 3
            iHash += b

            Do While iHash >= TEN_TO_16
                iHash -= TEN_TO_15
            Loop
        Next

        Return Convert.ToString(iHash)
    End Function

    ''' <summary>
    ''' Varies with the clock; its digits only fill positions that DeSalinate later discards.
    ''' </summary>
    Private Function GetSalt() As String
        Return Convert.ToString(((Date.Now.Ticks Mod TEN_TO_8) * SEVEN) + SIXTEEN)
    End Function

    ''' <summary>
    ''' Keeps the characters at even indices, so "1a2b3" becomes "123"; an empty input returns
    ''' Nothing.
    ''' </summary>
    Private Function DeSalinate(ByVal s As String) As String
        Dim oInput As Char() = s.ToCharArray()
        Dim sOutput As String = Nothing
        Dim i As Integer

        For i = 0 To oInput.Length - 1 Step 2
            Dim ch As Char = oInput(i)

            sOutput += ch.ToString
        Next

        Return sOutput
    End Function

    ''' <summary>
    ''' Alternates hash and salt characters, one salt character per hash digit, so the result is
    ''' twice the hash length.
    ''' </summary>
    Private Function HashItLong(ByVal sName As String, ByVal sItem As String, ByVal sSerial As String, ByVal sExpiry As String) As String
        Dim oHash As Char() = GetHash(sName + sItem + sSerial + sExpiry).ToCharArray()
        Dim oSalt As Char() = GetSalt().ToCharArray()
        Dim sHash As String = Nothing
        Dim i As Integer
        Dim ch As Char

        For i = 0 To oHash.Length - 1
            ch = oHash(i)
            sHash += ch.ToString

            ch = oSalt(i)
            sHash += ch.ToString
        Next

        Return sHash
    End Function
#End Region
End Class
