' Edits the batch-input instruction set of one scanner and stores its file path and chosen access
' profile back on that scanner object. ShowDialog sets the scanner, and the Load handler reopens
' its saved instruction file and lists the access profiles found in the application-data folder.
' The user can import tab-separated text, set a conversion rule per grid row, test a rule against
' a sample value, or run a test call. The set lives in bdcd, and the grid is rebuilt from it after
' each load. SaveFile writes bdcd as XML and records the path on the scanner, which ShowDialog
' then returns.
Imports System.Text.RegularExpressions
Imports System.IO

Public Class FormBatchInput
    ''' <summary>
    ''' The instruction set being edited. Loading a file replaces the whole object, so rebuildGrid
    ''' must run afterwards to rebind the grid.
    ''' </summary>
    Private bdcd As New BDC_data
    Private WithEvents dataRFC As New ClassRFC
    Private config As BDC_data_struct

    Private _scanner As Scanner

    ''' <summary>
    ''' Kept in the same order as cmbSapAccess.Items, so one index addresses both.
    ''' </summary>
    Private sapConfigs As New List(Of Sap.SapConfig)

    ''' <summary>
    ''' Connects if needed, registers the function whose name comes from a global parameter, runs it
    ''' with bdcd and the sample value, and shows the returned text.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not server.IsConnected Then
            server.Connect(False, False)
        End If

        If server.IsConnected Then
            Dim rfcName As String = MRegistry.GetGlobalParameter(MRegistry.GlobalParameter.CALL_TRANSACTION_FROM_TABLE)

            ' The function is removed even when adding it failed.
            If dataRFC.Add(rfcName) Then
                lblReturnMsg.Text = dataRFC.SetParamsCALL_TRANSACTION_FROM_TABLE(bdcd, txtValue.Text, "N", "A")
            End If
            dataRFC.remove(rfcName)
        End If
    End Sub
    Public Sub OpenFileDialog()
        OpenFileDialog1.FileName = "*.txt"
        Dim DisplayResults As System.Windows.Forms.DialogResult = OpenFileDialog1.ShowDialog()
        If DisplayResults = System.Windows.Forms.DialogResult.OK Then
            ' Clearing happens only after OK, so cancelling the dialog keeps the current set.
            Invoke(New MethodInvoker(Sub() bdcd.Clear()))
            Dim filename As String
            filename = OpenFileDialog1.FileName
            Try
                Using sr As New StreamReader(filename)
                    Dim line As String
                    line = sr.ReadLine()
                    While Not line Is Nothing
                        ' Invoke waits for the delegate to finish, so the captured line is used
                        ' before the loop reads the next one.
                        Invoke(New MethodInvoker(Sub()
                                                 InterpretLine(line, bdcd)
                                             End Sub))
                        line = sr.ReadLine()
                    End While
                End Using
            Catch ex As System.Exception
                ' Rows read before the error stay in bdcd, and the grid below is still rebuilt
                ' with them.
                LogEntry("Opening File Error, " & ex.Message, LogTypes.LogTypeError)
            End Try
        End If
        ' This runs even when the dialog was cancelled, which just redraws the unchanged set.
        Invoke(New MethodInvoker(Sub() rebuildGrid()))
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ' OpenFileDialog needs an STA thread, so the import runs on its own thread. bdcd and the
        ' grid are touched only through Invoke. Mono's X11 driver has one caret for all threads
        ' and crashes when two threads draw it; apartments mean nothing there, so it stays here.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            OpenFileDialog()
            Return
        End If
        Dim LThread As Threading.Thread = New Threading.Thread(AddressOf OpenFileDialog)
        LThread.SetApartmentState(Threading.ApartmentState.STA)
        LThread.Start()
    End Sub

    ''' <summary>
    ''' Expects at least five tab-separated fields in the order field, constant, type, parameter
    ''' name, description; extra fields are ignored. With fewer fields, values(4) throws, and the
    ''' Catch in OpenFileDialog logs the error.
    ''' </summary>
    Private Sub InterpretLine(ByVal xline As String, ByVal bdcd As BDC_data)
        ' has five elements separated by tabs
        Dim values() As String = Regex.Split(xline, vbTab)

        Dim field As String
        Dim fieldtype As String
        Dim constant As String
        Dim parametername As String
        Dim description As String

        field = values(0).Trim
        constant = values(1).Trim
        fieldtype = values(2).Trim
        parametername = values(3).Trim
        description = values(4).Trim
        bdcd.Add(field, constant, fieldtype, parametername, description)

        ' For example, "F1<tab>X<tab>T<tab>ZTX<tab>text" adds a row and sets TCode to "ZTX". When
        ' several type-T rows appear, the last one wins.
        If fieldtype = "T" Then
            bdcd.TCode = parametername
        End If
    End Sub

    Private Sub rebuildGrid()
        gridBDCdata.DataSource = bdcd.AllInstructions
        gridBDCdata.Refresh()
        txtTrx.Text = bdcd.TCode
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveFile()
        Me.Close()
    End Sub
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenFileDialog1.FileName = "*.bdc"
        Dim DisplayResults As System.Windows.Forms.DialogResult = OpenFileDialog1.ShowDialog
        If DisplayResults = System.Windows.Forms.DialogResult.OK Then
            bdcd.Clear()
            Dim filename As String
            filename = OpenFileDialog1.FileName
            bdcd = BDC_CollectionSerialized.LoadXML(filename)
            rebuildGrid()
        End If
    End Sub

    Private Sub FormBatchInput_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' RefreshConfigs lists this folder, and Directory.GetFiles throws if the folder is
        ' missing, so it is created first.
        Dim configPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW")
        If Not IO.Directory.Exists(configPath) Then
            IO.Directory.CreateDirectory(configPath)
        End If

        ' With no saved path, or a missing file, the set stays empty.
        Dim configFile = _scanner.BatchInputConfigPath
        If Not String.IsNullOrWhiteSpace(configFile) AndAlso File.Exists(configFile) Then
            bdcd = BDC_CollectionSerialized.LoadXML(configFile)
            rebuildGrid()
        End If

        ' The sample value is used by the test call and by the conversion test.
        txtValue.Text = "Test value " & Now

        RefreshConfigs()

        If Not String.IsNullOrWhiteSpace(_scanner.SapAccessConfigPath) Then
            Dim scs = Sap.SapConfig.LoadFromFile(_scanner.SapAccessConfigPath)
            For i = 0 To cmbSapAccess.Items.Count - 1
                ' Index i works for sapConfigs only because RefreshConfigs fills it in step with
                ' cmbSapAccess. The first profile whose location starts with the saved one, ignoring
                ' case, wins.
                If sapConfigs.Item(i).Location.ToUpper.StartsWith(scs.Location.ToUpper) Then
                    cmbSapAccess.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnSetValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetValue.Click
        Dim currentRow As Integer = gridBDCdata.CurrentRowIndex
        ' Without data there is no row to change.
        If currentRow < 0 Then Return
        Dim selection As New frmSelectConversion()
        selection.ShowDialog()
        ' Column 4 holds the rule as the type code followed by its pattern text. Button2_Click
        ' passes that text to ClassRFC.interpret.
        If selection.contype <> "-" Then
            gridBDCdata.Item(currentRow, 4) = selection.contype + selection.regextxt
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        selection.Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim currentRow As Integer = gridBDCdata.CurrentRowIndex
        ' Without data there is no row to simulate.
        If currentRow < 0 Then Return
        MsgBox("Conversion result: " + ClassRFC.interpret(CStr(gridBDCdata.Item(currentRow, 4)), txtValue.Text))
    End Sub

    Private Sub btnImportHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportHelp.Click
        Process.Start("http://vendor.example/help/birecord")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' _scanner must be set before the form shows, because FormBatchInput_Load reads it. The same scanner
    ''' object is returned, changed in place.
    ''' </summary>
    Public Function ShowDialog(pScanner As Scanner) As Scanner
        _scanner = pScanner
        MyBase.ShowDialog()
        Return _scanner
    End Function

    ''' <summary>
    ''' A new file is named from the scanner id and a yyyyMMddHHmmss timestamp, for example
    ''' S1_&lt;timestamp&gt;.bdc. If the scanner's saved file still exists, it is overwritten
    ''' instead, so one scanner keeps one file.
    ''' </summary>
    Private Sub SaveFile()
        Dim configPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW")
        Dim filename As String = IO.Path.Combine(configPath, _scanner.ScannerId & "_" & Now.ToString("yyyyMMddHHmmss") & ".bdc")
        If File.Exists(_scanner.BatchInputConfigPath) Then filename = _scanner.BatchInputConfigPath
        If Not IO.Directory.Exists(configPath) Then
            IO.Directory.CreateDirectory(configPath)
        End If
        ' Writing the text box back keeps hand edits of the transaction code in the saved file.
        bdcd.TCode = txtTrx.Text
        BDC_CollectionSerialized.SaveXML(bdcd, filename)
        ' Storing the path lets the next Load reopen the same file.
        _scanner.BatchInputConfigPath = filename
    End Sub

    Private Sub Button3_Click(sender As Object, e As System.EventArgs) Handles Button3.Click
        Dim frm As New FormSapAccess
        frm.ShowDialog()
        ' Reloading picks up profiles that were added or changed in the access form.
        RefreshConfigs()
    End Sub

    ''' <summary>
    ''' Clears both lists and loads each .sapc file, matching the extension without regard to case.
    ''' It adds a "SysId - Suser" label and the config in the same order, then reselects the
    ''' scanner's saved profile by a case-insensitive prefix match on Location. Setting
    ''' SelectedIndex raises SelectedIndexChanged, which writes the matched profile's Location back
    ''' to the scanner. If nothing matches, nothing is selected and the scanner's path is unchanged.
    ''' </summary>
    Public Sub RefreshConfigs()
        sapConfigs.Clear()
        cmbSapAccess.Items.Clear()
        Dim configFiles() As String = IO.Directory.GetFiles(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW"))
        For i = 0 To configFiles.Length - 1
            If configFiles(i).ToUpper.EndsWith(".SAPC") Then
                Dim sc = Sap.SapConfig.LoadFromFile(configFiles(i))
                cmbSapAccess.Items.Add(sc.SysId & " - " & sc.Suser)
                sapConfigs.Add(sc)
            End If
        Next
        If Not String.IsNullOrWhiteSpace(_scanner.SapAccessConfigPath) Then
            Dim scs = Sap.SapConfig.LoadFromFile(_scanner.SapAccessConfigPath)
            For i = 0 To cmbSapAccess.Items.Count - 1
                If sapConfigs.Item(i).Location.ToUpper.StartsWith(scs.Location.ToUpper) Then
                    cmbSapAccess.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub cmbSapAccess_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbSapAccess.SelectedIndexChanged
        ' An index of -1 means nothing is selected, for example after Items.Clear, so the scanner
        ' keeps its current path.
        If cmbSapAccess.SelectedIndex > -1 Then
            _scanner.SapAccessConfigPath = sapConfigs.Item(cmbSapAccess.SelectedIndex).Location
        End If
    End Sub
End Class
