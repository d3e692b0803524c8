''' <summary>
''' A batch-input recording: the transaction code and its BDC rows, as CALL_TRANSACTION_FROM_TABLE
''' takes them.
''' </summary>
Public Class BDC_data
    Public Property TCode As String = ""
    Public Property AllInstructions As New List(Of BDC_instruction)

    ''' <summary>
    ''' The file it was loaded from; set by BDC_CollectionSerialized.LoadXML and not saved.
    ''' </summary>
    Friend Location As String

    ''' <summary>
    ''' Adds one line of an imported recording. A screen line (type "D") starts a screen, a "T"
    ''' line only names the transaction (the caller takes it), any other line fills a field.
    ''' </summary>
    Public Sub Add(ByVal field As String, ByVal constant As String, ByVal fieldtype As String, ByVal parametername As String, ByVal description As String)
        Select Case fieldtype
            Case "T"
            Case "D"
                AllInstructions.Add(New BDC_instruction With {.PROGRAM = field, .DYNPRO = constant, .DYNBEGIN = "X"})
            Case Else
                AllInstructions.Add(New BDC_instruction With {.FNAM = field, .FVAL = constant})
        End Select
    End Sub

    ''' <summary>
    ''' Starts a new row list, so a grid bound to the old one is bound anew.
    ''' </summary>
    Public Sub Clear()
        TCode = ""
        AllInstructions = New List(Of BDC_instruction)
    End Sub

    Public Overrides Function ToString() As String
        Return TCode & " - " & IO.Path.GetFileName(Location)
    End Function
End Class

''' <summary>
''' One BDC row. The grid shows the properties in this order, so FVAL is column 4.
''' </summary>
Public Class BDC_instruction
    Public Property PROGRAM As String = ""
    Public Property DYNPRO As String = ""
    Public Property DYNBEGIN As String = ""
    Public Property FNAM As String = ""
    Public Property FVAL As String = ""
End Class
