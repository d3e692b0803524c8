Imports System.Management
Imports System.Numerics
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net

Module Lizenz
    ''' <summary>
    ''' Set to True by CheckOffline whenever it gets a non-empty response, whether or not the key
    ''' matches; an empty response leaves it unchanged.
    ''' </summary>
    Dim _keyexist As Boolean = False
    ''' <summary>
    ''' Twenty flags (indexes 0 to 19) decoded from the key by CheckOffline. They are only rewritten
    ''' when the key prefix matches, so a failed check keeps the values from an earlier successful
    ''' call.
    ''' </summary>
    Dim _feature(19) As Boolean
    ''' <summary>
    ''' Stays at DateTime.MinValue until a key is decoded, so before that the time-based checks in
    ''' Licensed and TestLicense fail unless UnlimitedRunTime is set.
    ''' </summary>
    Dim _expiredate As DateTime
    ''' <summary>
    ''' Date text in "dd.MM.yyyy" form, built from the decoded expiry digits before it is parsed
    ''' into _expiredate.
    ''' </summary>
    Dim _timestamp As String
    Dim _isvalid As Boolean = False
    Public ReadOnly Property KeyExist As Boolean
        Get
            Return _keyexist
        End Get
    End Property

    ''' <summary>
    ''' Values index _feature. Unnamed indexes such as 2 and 4 to 18 are still decoded and can be
    ''' read through Feature with a cast.
    ''' </summary>
    Enum Features
        UnlimitedRunTime = 0
        Licensed = 1
        CGA = 3
        TrialLicense = 19
    End Enum

    Enum LicenseMode
        standard = 0
        company = 1

    End Enum

    ''' <summary>
    ''' Returns the MAC of the first IP-enabled adapter in WMI enumeration order, or an empty string
    ''' if there is none. On any WMI error it returns the user name instead, so the PCID then
    ''' depends on that value.
    ''' </summary>
    Function GetMacAddress() As String
        Try
            Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                If CBool(mo("IPEnabled")) Then
                    Return mo("MacAddress").ToString
                End If
            Next
            Return String.Empty
        Catch ex As Exception
            Return My.User.Name
        End Try
        
    End Function

    ''' <summary>
    ''' The loop overwrites Info, so on a machine with several processors the last one's ID wins. If
    ''' there is none, the result is empty. Any exception, including a null ProcessorID, falls back
    ''' to the computer name.
    ''' </summary>
    Function GetProcessorID() As String
        Try
            Dim mbs As ManagementObjectSearcher
            Dim mbsList As ManagementObjectCollection
            Dim mbo As ManagementObject
            Dim Info As String
            mbs = New ManagementObjectSearcher("Select * from Win32_Processor")
            mbsList = mbs.Get
            Info = String.Empty
            For Each mbo In mbsList
                Info = mbo("ProcessorID").ToString
            Next
            Return Info

        Catch ex As Exception
            Return My.Computer.Name
        End Try
    End Function


    ''' <summary>
    ''' Hex drops leading zeros, so single digits are padded; for example, byte 0x0A becomes "0A".
    ''' The result is always 32 uppercase hex characters. Because of ASCII encoding, non-ASCII
    ''' characters hash as "?".
    ''' </summary>
    Function MD5StringHash(ByVal strString As String) As String
        Dim StringMD5 As String = ""
        Dim code As Byte()
        Dim crypto As MD5CryptoServiceProvider
        Dim hashBytes As Byte()
        Dim i As Integer
        Dim s As String = ""
        crypto = New MD5CryptoServiceProvider
        code = ASCIIEncoding.ASCII.GetBytes(strString)
        hashBytes = crypto.ComputeHash(code)
        For i = 0 To hashBytes.Length - 1
            s = Hex(hashBytes(i))
            If Len(s) = 1 Then s = "0" & s
            StringMD5 = StringMD5 & s
        Next i
        Return StringMD5
    End Function

    Public ReadOnly Property PCID As String
        Get
            ' Hashes the two 32-character hashes joined into 64 characters. The WMI queries run
            ' again on every read.
            Return MD5StringHash(MD5StringHash(GetMacAddress()) & MD5StringHash(GetProcessorID()))
        End Get

    End Property

    Public ReadOnly Property Licensed As Boolean
        Get
            ' The Licensed flag must be set, plus either unlimited runtime or an expiry still in
            ' the future. For example, with an expiry tomorrow and flag 1 clear, this is False and
            ' TestLicense is True.
            If (Feature(Features.UnlimitedRunTime) Or (ExpireDate.Subtract(DateAndTime.Now).TotalSeconds > 0)) And (Feature(Features.Licensed)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property TestLicense As Boolean
        Get
            ' Same time condition as Licensed, but only when the Licensed flag is clear, so at
            ' most one of the two properties is True.
            If ((Feature(Features.UnlimitedRunTime) Or (ExpireDate.Subtract(DateAndTime.Now).TotalSeconds > 0))) And (Not Feature(Features.Licensed)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ReadOnly Property Feature(ByVal featureID As Features) As Boolean
        Get
            ' Any ID outside 0 to 19 returns False instead of indexing out of range.
            If ((featureID < 20) And (featureID > -1)) Then
                Return _feature(featureID)
            End If
            Return False
        End Get

    End Property


    Public ReadOnly Property ExpireDate() As DateTime
        Get
            Return _expiredate

        End Get

    End Property


    Function CheckKey___OLD(ByVal pLicenseMode As LicenseMode, ByVal pResponse As String, pKunde As String, ByVal pServiceName As String, ByVal pKundeName As String) As Boolean
        ' The response is compared character by character, and MD5StringHash yields uppercase, so
        ' a lowercase response fails. A response shorter than 8 characters makes Substring throw.
        If (Not String.IsNullOrWhiteSpace(pResponse) And (Not String.IsNullOrWhiteSpace(pKunde)) And (Not String.IsNullOrWhiteSpace(pServiceName))) Then
            Dim ArgumentString As String = Nothing
            Select Case pLicenseMode
                Case LicenseMode.standard
                    ArgumentString = "SCANGW" & MD5StringHash(PCID & pServiceName) & pKunde
                Case LicenseMode.company
                    ArgumentString = "SCANGW" & MD5StringHash(MD5StringHash(pKunde) & MD5StringHash(pKunde)) & pKunde

            End Select
            Dim tempKey As String = MD5StringHash(ArgumentString)
            If (tempKey.Substring(0, 8) = pResponse.Substring(0, 8)) Then
                Return True
            End If
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A non-empty customer name selects company mode. The result is the Licensed property after
    ''' CheckOffline, so a valid test-only key still returns False.
    ''' </summary>
    Function CheckKey(ByVal pResponse As String, pKunde As String, ByVal pKundeName As String) As Boolean
        Dim mode As LicenseMode = LicenseMode.standard
        If Not String.IsNullOrEmpty(pKundeName) Then
            mode = LicenseMode.company
        End If
        CheckOffline(mode, pResponse, pKunde, pKundeName)
        If Licensed Then
            Return True
        Else
            Return False
        End If

    End Function

    Sub CheckOffline(ByVal pLicenseMode As LicenseMode, ByVal pResponse As String, pKunde As String, ByVal pKundeName As String)

        ' Any non-empty response sets _keyexist; matching is decided further down.
        If Not String.IsNullOrEmpty(pResponse) Then
            _keyexist = (Not String.IsNullOrEmpty(pResponse))
            Dim ArgumentString As String = Nothing
            If pLicenseMode = LicenseMode.standard Then
                ' The standard key is tied to this machine through PCID. The company key below is
                ' derived from customer ID and customer name only, so it is the same on every
                ' machine.
                ArgumentString = "SCANGW" & MD5StringHash(PCID) & pKunde
            ElseIf pLicenseMode = LicenseMode.company Then
                ' Company mode needs a customer ID; without one the check stops before any flags
                ' are touched.
                If String.IsNullOrEmpty(pKunde) Then
                    _isvalid = False
                    Exit Sub
                End If
                ArgumentString = "SCANGW" & MD5StringHash(MD5StringHash(pKunde) & MD5StringHash(pKundeName)) & pKunde
            End If

            Dim tempFeatures(19) As Boolean
            Dim tempKey As String = MD5StringHash(ArgumentString)
            Dim bHash As BigInteger = BigInteger.Abs(BigInteger.Parse(tempKey, Globalization.NumberStyles.HexNumber))
            ' Only the first 8 hex characters prove the key. The remaining characters carry the
            ' feature bits and the expiry, encoded relative to the expected hash.
            If (pResponse.Substring(0, 8) = tempKey.Substring(0, 8)) Then
                _isvalid = True
                Dim i As Integer
                Dim bKey = BigInteger.Parse(pResponse, Globalization.NumberStyles.HexNumber)
                Dim hash2 = BigInteger.Parse(tempKey, Globalization.NumberStyles.HexNumber)
                Dim posts = tempKey.Substring(14)
                Dim bpost = BigInteger.Parse(posts, Globalization.NumberStyles.HexNumber)
                Dim postr = pResponse.Substring(14)
                Dim bpostr = BigInteger.Parse(postr, Globalization.NumberStyles.HexNumber)
                ' Both hex strings become binary strings through IntToBin, and the feature bits
                ' are read at the same positions in each.
                Dim status2 = IntToBin(hash2)
                Dim lic = IntToBin(bKey)
                ' t works out to status2.Length - 96. For a 126-digit string, factor is 1 and t is
                ' 30, so the features come from characters 30 to 49.
                Dim factor As Integer = 127 - status2.Length
                Dim t As Integer = 31 - factor
                For i = 0 To 19
                    ' A feature is on where the response bit differs from the expected-hash bit,
                    ' which is a per-bit XOR.
                    _feature(i) = (Not (status2.Substring(t + i, 1) = lic.Substring(t + i, 1)))
                Next
                'ungerechnen  expirepost
                Dim modbytes(7) As Integer
                Dim tempstr As String
                Dim temppost As Integer
                Dim tempresp As String
                Dim tempresponse As Integer
                Dim xy As Integer
                ' The i += 1 together with Next makes i run 0, 2, 4, 6. Each pass XORs one byte
                ' (two hex characters) at offset 24+i and splits it into two decimal digits.
                ' Example: key "3A" and response "1B" give 0x21 = 33, so the digits are 2 and 1.
                For i = 0 To 7
                    tempstr = tempKey.Substring(i + 24, 2)
                    temppost = Integer.Parse(tempstr, Globalization.NumberStyles.HexNumber)
                    tempresp = (pResponse.Substring(i + 24, 2))
                    tempresponse = Integer.Parse(tempresp, Globalization.NumberStyles.HexNumber)
                    xy = temppost Xor tempresponse
                    modbytes(i) = xy \ 16
                    modbytes(i + 1) = xy Mod 16
                    i += 1
                Next i
                ' A nibble above 9 yields a two-character number here, so ParseExact then throws
                ' FormatException. The response needs at least 32 characters for the substrings
                ' above.
                _timestamp = modbytes(0).ToString + modbytes(1).ToString + "." + modbytes(2).ToString + modbytes(3).ToString + "." + modbytes(4).ToString + modbytes(5).ToString + modbytes(6).ToString + modbytes(7).ToString
                Dim testdate As New DateTime
                testdate = DateTime.ParseExact(_timestamp, "dd.MM.yyyy", Nothing)
                _expiredate = testdate
            Else
                _isvalid = False

            End If
        Else
            _isvalid = False
        End If

    End Sub

    Sub Initialize(ByVal pKunde As String, response As String, ByVal pServiceName As String, ByVal pkundeName As String, Optional silent As Boolean = False)
        If (IsNothing(response)) Then
            _isvalid = False
            Exit Sub
        End If
        ' Short responses stop here with a message and leave all module state untouched. Responses
        ' of 9 or more characters go on to CheckOffline, which reads up to character 32 once the
        ' prefix matches.
        If response.Length < 9 Then
            Dim msg As String = "NOK: LK too short: " + response.ToString()
            MsgBox(msg)
            Exit Sub
        End If
        ' Always uses company mode, whether or not a customer name is given.
        CheckOffline(LicenseMode.company, response, pKunde, pkundeName)
        If Licensed And (Not silent) Then
            ' The expiry is joined in its default DateTime string form.
            MsgBox("Licensed for: " + pkundeName + "    " & _expiredate)
        End If
    End Sub

    Function Initialize_old(ByVal pKunde As String, ByVal pPassword As String, ByVal pServiceName As String) As String
        Dim ArgumentString As String = Nothing
        Dim response As String = Nothing
        Dim tempFeatures(19) As Boolean
        Dim res As Object = Nothing
        ' Unlike CheckOffline, the service name is appended to PCID before hashing, so keys built
        ' for one scheme do not match the other.
        ArgumentString = "SCANGW" & MD5StringHash(PCID & pServiceName) & pKunde
        Dim client As New WebClient
        For i = 0 To 19
            tempFeatures(i) = False
        Next

        Try
            System.Net.ServicePointManager.Expect100Continue = False
            If (Not IsNothing(res)) Then
                response = res.licenseKey
            Else
                response = Nothing
            End If
        Catch ex As Exception

        End Try
        If IsNothing(response) Then Return Nothing

        Dim tempKey As String = MD5StringHash(ArgumentString)
        Dim bHash As BigInteger = BigInteger.Abs(BigInteger.Parse(tempKey, Globalization.NumberStyles.HexNumber))
        If IsNothing(response) Then
            _isvalid = False
            Return Nothing
        End If
        If response.Length < 9 Then
            Return Nothing
        End If
        ' Decodes features and expiry exactly as CheckOffline does, writing the same module
        ' fields.
        If (response.Substring(0, 8) = tempKey.Substring(0, 8)) Then
            _isvalid = True
            Dim i As Integer
            Dim bKey = BigInteger.Parse(response, Globalization.NumberStyles.HexNumber)
            Dim hash2 = BigInteger.Parse(tempKey, Globalization.NumberStyles.HexNumber)
            Dim posts = tempKey.Substring(14)
            Dim bpost = BigInteger.Parse(posts, Globalization.NumberStyles.HexNumber)
            Dim postr = response.Substring(14)
            Dim bpostr = BigInteger.Parse(postr, Globalization.NumberStyles.HexNumber)
            Dim status2 = IntToBin(hash2)
            Dim lic = IntToBin(bKey)
            Dim factor As Integer = 127 - status2.Length
            Dim t As Integer = 31 - factor
            For i = 0 To 19
                _feature(i) = (Not (status2.Substring(t + i, 1) = lic.Substring(t + i, 1)))
            Next
            'ungerechnen  expirepost
            Dim modbytes(7) As Integer
            Dim tempstr As String
            Dim temppost As Integer
            Dim tempresp As String
            Dim tempresponse As Integer
            Dim xy As Integer
            For i = 0 To 7
                tempstr = tempKey.Substring(i + 24, 2)
                temppost = Integer.Parse(tempstr, Globalization.NumberStyles.HexNumber)
                tempresp = (response.Substring(i + 24, 2))
                tempresponse = Integer.Parse(tempresp, Globalization.NumberStyles.HexNumber)
                xy = temppost Xor tempresponse
                modbytes(i) = xy \ 16
                modbytes(i + 1) = xy Mod 16
                i += 1
            Next i
            _timestamp = modbytes(0).ToString + modbytes(1).ToString + "." + modbytes(2).ToString + modbytes(3).ToString + "." + modbytes(4).ToString + modbytes(5).ToString + modbytes(6).ToString + modbytes(7).ToString
            Dim testdate As New DateTime
            testdate = DateTime.ParseExact(_timestamp, "dd.MM.yyyy", Nothing)
            _expiredate = testdate
        Else
            _isvalid = False

        End If
        ' Returns the response text even when the prefix did not match; callers must check
        ' Licensed or TestLicense.
        Return response
    End Function

    ''' <summary>
    ''' Builds the digits most significant first; 6 gives "110", and 0 gives "0" because the loop
    ''' body runs once. For negative input, Mod keeps the sign and Divide truncates toward zero, so
    ''' Abs yields the magnitude's digits.
    ''' </summary>
    Private Function IntToBin(IntegerNumber As BigInteger) As String
        Dim sTemp As String
        sTemp = String.Empty
        Dim x As BigInteger
        x = IntegerNumber

        Do
            sTemp = BigInteger.Abs(x Mod 2).ToString() & sTemp
            x = BigInteger.Divide(x, 2)
        Loop While Not x = 0
        Return sTemp

    End Function

    ''' <summary>
    ''' Weights characters from the right by powers of two; "101" gives 1 + 0 + 4 = 5. Val turns any
    ''' non-digit into 0, and an empty string returns zero.
    ''' </summary>
    Private Function BinToInt(ByVal BinaryNumber As String) As BigInteger
        Dim RetVal As BigInteger
        Dim numlen As Integer = Len(BinaryNumber)
        Dim cnt As Integer
        RetVal = BigInteger.Zero
        For cnt = 1 To numlen
            RetVal = RetVal + New BigInteger(Val(Mid(BinaryNumber, numlen - cnt + 1, 1)) * 2 ^ (cnt - 1))
        Next cnt
        Return RetVal
    End Function

End Module
