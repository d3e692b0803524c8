''' <summary>
''' Runs an SAP function module through the COM "SAP.Functions" collection to replay a batch-input
''' transaction. Add binds the collection to the connection held by server and keeps the returned
''' function object in msapRFC. SetParamsCALL_TRANSACTION_FROM_TABLE then fills its I_TCODE, I_MODE
''' and I_UPDATE exports and its T_BDCDATA rows from a BDC_data. It passes every field value through
''' interpret, calls the function and returns a trace built from T_BDCMESSAGES. Add must succeed
''' first, because msapRFC stays Nothing until then, which isOK reports.
''' </summary>
Public Class ClassRFC
    ''' <summary>
    ''' Function object returned by the latest successful Add; every call in
    ''' SetParamsCALL_TRANSACTION_FROM_TABLE goes through it.
    ''' </summary>
    Private msapRFC As Object
    ''' <summary>
    ''' COM function collection created once per instance in the constructor.
    ''' </summary>
    Private msapRFCC As Object

    Public Event FetchInProgress(ByVal lngRecord As Long, ByVal blnCancel As Boolean)
    Public Event FetchComplete(ByVal lngRecords As Long)
    Public Event BAPIStatus(ByVal strType As String, ByVal strMessage As String)

    Public ReadOnly Property isOK As Boolean
        Get
            ' True once any Add has returned a function object; it never turns false again.
            Return Not IsNothing(msapRFC)
        End Get
    End Property


    Public Sub New()
        msapRFCC = CreateObject("SAP.Functions")
    End Sub

    'Add the RFC object to the RFC collection 
    Public Function Add(strRFCName As String) As Boolean

        Try
            ' Without a live connection the collection cannot resolve the function, so nothing is
            ' added.
            If server.IsConnected = True Then
                msapRFCC.Connection = server.ConnectionObject
                msapRFC = msapRFCC.Add(strRFCName)
                msapRFCC.Add(strRFCName)
                Add = True
            Else
                MsgBox("clsRFCNotConnected")
                Add = False
            End If

        Catch ex As Exception
            ' Any COM failure, such as an unknown function name, leaves msapRFC as it was.
            Add = False
        End Try
    End Function

    'Delete item from the RFC collection 
    Public Sub remove(strRFCName As String)
        ' Removes by name from the COM collection only; msapRFC keeps its reference.
        msapRFCC.Remove(strRFCName)
    End Sub

    'Set parameters for the RFC call and run the transaction from the BDC table 
    Public Function SetParamsCALL_TRANSACTION_FROM_TABLE(bdc_data As BDC_data, XValue As String, Optional mode As String = "N", Optional update As String = "A") As String
        Dim strTrace As String
        Dim li As Integer
        Dim lpI_TCODE As Object
        Dim lpI_MODE As Object
        Dim lpI_UPDATE As Object
        Dim lpT_BDCDATA As Object
        Dim lpT_BDCMESSAGES As Object
        Dim intI As Object

        ' Rows in the COM table are addressed from 1, so the counter starts at 1 and tracks the
        ' row just added.
        li = 1 'Loop line counter for table rows

        'Check for a RFC exception being raised 
        If msapRFC.Exception.ToString = "" Then
        Else
            MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)
        End If

        lpI_TCODE = msapRFC.Exports("I_TCODE")
        lpI_MODE = msapRFC.Exports("I_MODE")
        lpI_UPDATE = msapRFC.Exports("I_UPDATE")

        lpT_BDCDATA = msapRFC.Tables("T_BDCDATA")
        ' Rows of an earlier call on this function would stay before the new ones.
        lpT_BDCDATA.refresh()
        lpT_BDCMESSAGES = msapRFC.Tables("T_BDCMESSAGES")
        ' Clears messages from an earlier call so the trace holds only this run's rows.
        lpT_BDCMESSAGES.refresh()

        'Check for a RFC exception being raised  
        If msapRFC.Exception.ToString = "" Then
        Else
            MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)
        End If

        lpI_TCODE.value = bdc_data.TCode
        ' Defaults pass "N" and "A" unless the caller gives other codes.
        lpI_MODE.value = mode
        lpI_UPDATE.value = update

        For Each bdc_instruction In bdc_data.AllInstructions
            'Add a row to the table T_BDCDATA table 
            lpT_BDCDATA.Rows.Add
            'first field in row 
            lpT_BDCDATA.Rows(li).value("PROGRAM") = bdc_instruction.PROGRAM
            lpT_BDCDATA.Rows(li).value("DYNPRO") = bdc_instruction.DYNPRO
            lpT_BDCDATA.Rows(li).value("DYNBEGIN") = bdc_instruction.DYNBEGIN
            lpT_BDCDATA.Rows(li).value("FNAM") = bdc_instruction.FNAM

            ' Placeholders such as %VALUE% or %REGEX% are resolved against XValue before the value
            ' is stored.
            Dim FVALinterpreted As String = interpret(bdc_instruction.FVAL, XValue)
            Debug.Print("FVAL: " & FVALinterpreted)
            lpT_BDCDATA.Rows(li).value("FVAL") = FVALinterpreted

            li = li + 1
        Next

        'Check for a RFC exception being raised 
        If msapRFC.Exception.ToString = "" Then
        Else
            MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)
        End If

        'Execute the RFC call 
        msapRFC.Call
        ' With no exception and no messages the result is just "Called ".
        strTrace = "Called "

        'Check for a RFC exception being raised 
        If msapRFC.Exception.ToString <> "" Then
            ' An exception replaces the trace, so message rows are not reported in that case.
            strTrace = "RFC Exception raised: " & msapRFC.Exception.ToString
        ElseIf Not (IsNothing(lpT_BDCMESSAGES)) Then
            'Error & Comments returned from the transaction 
            For intI = 1 To lpT_BDCMESSAGES.RowCount
                ' Each message row appends its type, id, number and four variables, each preceded
                ' by a space.
                strTrace = strTrace & " " & lpT_BDCMESSAGES.Rows(intI).Value("MSGTYP")
                strTrace = strTrace & " " & lpT_BDCMESSAGES.Rows(intI).Value("MSGID")
                strTrace = strTrace & " " & lpT_BDCMESSAGES.Rows(intI).Value("MSGNR")
                strTrace = strTrace & " " & lpT_BDCMESSAGES.Rows(intI).Value("MSGV1")
                strTrace = strTrace & " " & lpT_BDCMESSAGES.Rows(intI).Value("MSGV2")
                strTrace = strTrace & " " & lpT_BDCMESSAGES.Rows(intI).Value("MSGV3")
                strTrace = strTrace & " " & lpT_BDCMESSAGES.Rows(intI).Value("MSGV4")
            Next
        End If

        lpI_TCODE = Nothing
        lpI_MODE = Nothing
        lpI_UPDATE = Nothing
        lpT_BDCDATA = Nothing
        lpT_BDCMESSAGES = Nothing

        SetParamsCALL_TRANSACTION_FROM_TABLE = strTrace
    End Function

    ''' <summary>
    ''' Replaces a whole-field placeholder with a value from XValue or the clock; any other text
    ''' comes back unchanged.
    ''' </summary>
    Public Shared Function interpret(FVAL As String, XValue As String) As String
        Try
            If FVAL = "%VALUE%" Then
                Return XValue
            ElseIf FVAL = "%TIME%" Then
                Return DateTime.Now.ToString("HH:mm:ss")
            ElseIf FVAL = "%MTIME%" Then
                Return DateTime.Now.ToString("HH:mm")
            ElseIf FVAL = "%DATE%" Then
                ' For day 5 of month 3 this gives "05.03." followed by the four-digit year.
                Return Format(Today.Day, "00") & "." & Format(Month(Today), "00") & "." & Year(Today)
            ElseIf FVAL = "%SDATE%" Then
                ' The same day gives the four-digit year followed by "0305", with no separators.
                Return Year(Today) & Format(Month(Today), "00") & Format(Today.Day, "00")
            ElseIf FVAL.length < 7 Then
                Return FVAL
            ElseIf FVAL.Substring(0, 7) = "%REGEX%" Then
                ' "%REGEX%\d+" on XValue "PO 4711" returns "4711"; no match returns an empty
                ' string.
                Dim pattern As String = FVAL.Substring(7, FVAL.Length - 7)
                Return Text.RegularExpressions.Regex.Match(XValue, pattern).Value
            ElseIf FVAL.Substring(0, 7) = "%REGEX:" Then
                Dim str = FVAL.Substring(7, FVAL.Length - 7)
                Dim endnum As Integer = str.IndexOf("%")
                ' Example: for "%REGEX:2%\d+", str is "2%\d+" and endnum is 1, so hitnum is 2 and
                ' the pattern is "\d+".
                Dim hitnum As Integer = FVAL.Substring(7, endnum)
                Dim pattern As String = FVAL.Substring(8 + endnum, FVAL.Length - (8 + endnum))
                Dim matchStr As Text.RegularExpressions.MatchCollection = Text.RegularExpressions.Regex.Matches(XValue, pattern)
                ' The index counts from zero, so on "a1 b22 c333" hit 2 gives "333". Too few
                ' matches throws and ends in the Catch.
                Return matchStr(hitnum).Value
            Else
                Return FVAL
            End If
        Catch ex As Exception
            LogEntry(ex.message, LogTypes.LogTypeError)
            ' Failures, including a Nothing FVAL reaching .length, yield this fixed mask after
            ' logging.
            Return "********"
        End Try
    End Function
End Class
