''' <summary>
''' Holds one shared Sap instance and helpers that show log text and exception messages in message
''' boxes, while translate hands its text back unchanged.
''' </summary>
Module Module1
    Public server As New Sap
    Public Enum LogTypes
        LogTypeError
        LogTypAlarm
        LogTypWarning
        LogTypInformation
    End Enum
    ''' <summary>
    ''' Indexed by LogTypes value, so LogTypWarning (2) maps to "W".
    ''' </summary>
    Private sLogTypes() As String = {"E", "A", "W", "I"}

    Public Sub LogEntry(ByVal text As String, ByVal type As LogTypes)
        Try
            MsgBox(text)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Function translate(text As String) As String
        translate = text
    End Function

    Sub ReportException(ByVal argumentex As Exception)
        MsgBox(argumentex.Message)
    End Sub

End Module
