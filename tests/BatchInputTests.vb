Imports System.Globalization

' The batch-input jobs through FormBatchInput (opened as FormAddService opens it), frmSelectConversion
' and FormBatchInputList, and the conversions of ClassRFC.interpret that a scan goes through.
<TestFixture>
Public Class BatchInputTests
    ''' <summary>
    ''' Per-user application-data folder where saving a scanner without a file puts the new file,
    ''' and where the list test places its file for the list form.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW")
    ' A recording: field, constant, fieldtype, parametername, description, tab-separated.
    Private Shared ReadOnly Recording As String() = {
        vbTab & vbTab & "T" & vbTab & "MM02" & vbTab & "Change material",
        "SAPLMGMM" & vbTab & "0060" & vbTab & "D" & vbTab & vbTab & "Initial screen",
        "RMMG1-MATNR" & vbTab & "%VALUE%" & vbTab & "F" & vbTab & vbTab & "Material",
        "BDC_OKCODE" & vbTab & "/00" & vbTab & "F" & vbTab & vbTab & "Enter",
        "SAPLMGMM" & vbTab & "0070" & vbTab & "D" & vbTab & vbTab & "Views",
        "MARA-BISMT" & vbTab & "%REGEX%[A-Z]+" & vbTab & "F" & vbTab & vbTab & "Old number",
        "BDC_OKCODE" & vbTab & "=BU" & vbTab & "F" & vbTab & vbTab & "Save"}
    ''' <summary>
    ''' Rows the import must show for Recording. The T line gives no row but fills txtTrx. Each D
    ''' line becomes program|screen|X with two empty cells, so "SAPLMGMM 0060 D" gives
    ''' "SAPLMGMM|0060|X||". Each F line becomes three empty cells, then the field and its value.
    ''' </summary>
    Private Shared ReadOnly Expected As String() = {"SAPLMGMM|0060|X||", "|||RMMG1-MATNR|%VALUE%", "|||BDC_OKCODE|/00",
        "SAPLMGMM|0070|X||", "|||MARA-BISMT|%REGEX%[A-Z]+", "|||BDC_OKCODE|=BU"}
    ''' <summary>
    ''' Paths of files a test wrote. A test adds each path as soon as the file exists, before any
    ''' assert can stop it, so CleanUp can delete it.
    ''' </summary>
    Private ReadOnly created As New List(Of String)

    ''' <summary>
    ''' Runs after every test, passed or failed. NUnit keeps one fixture instance for all tests, so
    ''' the list is cleared too. File.Delete does not throw for a file already removed, as after the
    ''' list test deletes its own.
    ''' </summary>
    <TearDown>
    Public Sub CleanUp()
        For Each f In created
            File.Delete(f)
        Next
        created.Clear()
    End Sub

    Private Function WriteRecording(lines As IEnumerable(Of String)) As String
        ' The GUID in N format is 32 hex digits with no dashes, which keeps names unique across
        ' tests and repeated runs.
        Dim p = Path.Combine(Path.GetTempPath(), "recording_" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllLines(p, lines)
        created.Add(p)
        Return p
    End Function

    ''' <summary>The grid's rows as the user sees them, columns joined by "|".</summary>
    Private Shared Function Rows(frm As FormBatchInput) As String()
        ' The grid has no row count of its own, so the count comes from the currency manager that
        ' the binding context keeps for the grid's data source.
        Dim count = frm.BindingContext(frm.gridBDCdata.DataSource).Count
        ' Each row is read through the grid's (row, column) indexer for the first five columns,
        ' giving the form used in Expected.
        Return Enumerable.Range(0, count).Select(Function(r) String.Join("|", Enumerable.Range(0, 5).Select(Function(c) CStr(frm.gridBDCdata(r, c))))).ToArray()
    End Function

    ''' <summary>Acts on the editor once it shows data (txtTrx is set last by the import and the load).</summary>
    Private Shared Function Editor(act As Action(Of FormBatchInput)) As Action(Of Form)
        Return Sub(f)
                   Dim frm = CType(f, FormBatchInput)
                   ' The editor is already the topmost modal window while its load or import still
                   ' fills it, so the step pumps messages until txtTrx has text. After 20 s the
                   ' action runs anyway, and the asserts fail on what it saw.
                   Dialogs.WaitFor(Function() frm.txtTrx.Text <> "")
                   act(frm)
               End Sub
    End Function

    <Test>
    Public Sub ImportShowsTheRecordingInTheGrid()
        Dim rec = WriteRecording(Recording)
        Dim trx As String = Nothing, shown As String() = Nothing
        ' Before the import there is no row: replacing and simulating do nothing.
        Dim empty As Action(Of Form) = Sub(f)
                                           CType(f, FormBatchInput).btnSetValue.PerformClick()
                                           CType(f, FormBatchInput).Button2.PerformClick()
                                           Dialogs.Click("Import BDC data")(f)
                                       End Sub
        Using d As New Dialogs(empty, Dialogs.OpenFile(rec),
                               Editor(Sub(frm)
                                          trx = frm.txtTrx.Text
                                          shown = Rows(frm)
                                          frm.btnClose.PerformClick()
                                      End Sub))
            ' This is the form's ShowDialog overload that takes a scanner. Call is needed to
            ' invoke a method on a New expression as a statement.
            Call New FormBatchInput().ShowDialog(New Scanner With {.ScannerId = "scn1"})
            ' Done holds only once every step was given a window, so a window that never opened
            ' fails here.
            Assert.That(d.Done, [Is].True)
        End Using
        Assert.That(trx, [Is].EqualTo("MM02"))
        Assert.That(shown, [Is].EqualTo(Expected))
    End Sub

    ''' <summary>A saved file with a screen row and a field row, outside the program's folder.</summary>
    Private Function SavedFile() As String
        Dim p = Path.Combine(Path.GetTempPath(), "scn_" & Guid.NewGuid().ToString("N") & ".bdc")
        Dim data As New BDC_data With {.TCode = "MM02"}
        data.Add("SAPLMGMM", "0060", "D", "", "")
        ' Row 1 is this field row, which the tests mark with CurrentRowIndex = 1.
        data.Add("RMMG1-MATNR", "X", "F", "", "")
        BDC_CollectionSerialized.SaveXML(data, p)
        created.Add(p)
        Return p
    End Function

    <Test>
    Public Sub ReplaceValueOfMarkedLineAndSimulateIt()
        Dim bdcPath = SavedFile()
        Dim before As String() = Nothing
        Dim result As Scanner
        Using d As New Dialogs(Editor(Sub(frm)
                                          ' The simulation converts this sample value: \d+ matches
                                          ' "12" and "345", so match number 2 gives "345".
                                          frm.txtValue.Text = "LOT 12 BOX 345"
                                          frm.gridBDCdata.CurrentRowIndex = 1
                                          frm.btnSetValue.PerformClick()
                                      End Sub),
                               Sub(f)
                                   Dim sel = CType(f, frmSelectConversion)
                                   ' Match numbers are typed from 1 but stored from 0, so 2 is
                                   ' written as %REGEX:1% (see before).
                                   sel.txtRegExN.Text = "2"
                                   sel.txtRegEx.Text = "\d+"
                                   sel.btnRegExN.PerformClick()
                               End Sub,
                               Editor(Sub(frm)
                                          before = Rows(frm)
                                          ' Simulating opens a message box with the result, which
                                          ' the OK step answers. After that the editor is again a
                                          ' different window from the last step's, so the Save
                                          ' step acts on it.
                                          frm.Button2.PerformClick()
                                      End Sub),
                               Dialogs.Click("OK"), Dialogs.Click("Save"))
            result = New FormBatchInput().ShowDialog(New Scanner With {.ScannerId = "scn2", .BatchInputConfigPath = bdcPath})
            Assert.That(d.Done, [Is].True)
            Assert.That(d.Seen, Has.Member("Conversion result: 345"))
        End Using
        Assert.That(before, [Is].EqualTo({"SAPLMGMM|0060|X||", "|||RMMG1-MATNR|%REGEX:1%\d+"}))
        ' Saving a scanner's existing file overwrites it.
        Assert.That(result.BatchInputConfigPath, [Is].EqualTo(bdcPath))
        ' Reloading shows that the replaced value of the second instruction reached the file.
        Assert.That(BDC_CollectionSerialized.LoadXML(bdcPath).AllInstructions(1).FVAL, [Is].EqualTo("%REGEX:1%\d+"))
    End Sub

    ''' <summary>A match number below 1 or not a number falls back to the first match after a message; Cancel or closing keeps the value.</summary>
    <Test>
    Public Sub MatchNumberBelowOneOrNotANumberAndCancelOrClose()
        Dim replaced As String = Nothing, cancelled As String = Nothing, notNumber As String = Nothing, closed As String = Nothing
        Using d As New Dialogs(Editor(Sub(frm)
                                          frm.gridBDCdata.CurrentRowIndex = 1
                                          frm.btnSetValue.PerformClick()
                                      End Sub),
                               Sub(f)
                                   Dim sel = CType(f, frmSelectConversion)
                                   ' A number below 1 shows the message checked as Seen(2) and is
                                   ' stored as match 0, the first. The untouched pattern box
                                   ' supplies the default [0-9]{1,10}.
                                   sel.txtRegExN.Text = "0"
                                   sel.btnRegExN.PerformClick()
                               End Sub,
                               Dialogs.Click("OK"),
                               Editor(Sub(frm)
                                          replaced = CStr(frm.gridBDCdata(1, 4))
                                          frm.btnSetValue.PerformClick()
                                      End Sub),
                               Dialogs.Click("Cancel"),
                               Editor(Sub(frm)
                                          cancelled = CStr(frm.gridBDCdata(1, 4))
                                          frm.btnSetValue.PerformClick()
                                      End Sub),
                               Sub(f)
                                   Dim sel = CType(f, frmSelectConversion)
                                   ' A match number that is not a number takes the same path as 0:
                                   ' a message, then match 0 with the pattern typed here.
                                   sel.txtRegExN.Text = "x"
                                   sel.txtRegEx.Text = "\d"
                                   sel.btnRegExN.PerformClick()
                               End Sub,
                               Dialogs.Click("OK"),
                               Editor(Sub(frm)
                                          notNumber = CStr(frm.gridBDCdata(1, 4))
                                          frm.btnSetValue.PerformClick()
                                      End Sub),
                               Sub(f) f.Close(),
                               Editor(Sub(frm)
                                          ' The value read here shows that closing the conversion
                                          ' window by its close box acts like Cancel.
                                          closed = CStr(frm.gridBDCdata(1, 4))
                                          frm.btnClose.PerformClick()
                                      End Sub))
            Call New FormBatchInput().ShowDialog(New Scanner With {.ScannerId = "scn2", .BatchInputConfigPath = SavedFile()})
            Assert.That(d.Done, [Is].True)
            ' Seen(0) is the editor, Seen(1) the conversion window and Seen(2) the match-number
            ' message.
            Assert.That(d.Seen(2), [Is].EqualTo("First Match number = 1"))
        End Using
        Assert.That(replaced, [Is].EqualTo("%REGEX:0%[0-9]{1,10}"))
        Assert.That(cancelled, [Is].EqualTo(replaced))
        Assert.That(notNumber, [Is].EqualTo("%REGEX:0%\d"))
        Assert.That(closed, [Is].EqualTo(notNumber))
    End Sub

    <Test>
    Public Sub SaveWritesAFileThatTheEditorOpensAgain()
        Dim rec = WriteRecording(Recording)
        Dim result As Scanner
        Using d As New Dialogs(Dialogs.Click("Import BDC data"), Dialogs.OpenFile(rec), Editor(Sub(frm) frm.btnSave.PerformClick()))
            result = New FormBatchInput().ShowDialog(New Scanner With {.ScannerId = "scn3"})
            Assert.That(d.Done, [Is].True)
        End Using
        ' Added before the asserts so the file is deleted even if one of them fails.
        created.Add(result.BatchInputConfigPath)
        Assert.That(Path.GetDirectoryName(result.BatchInputConfigPath), [Is].EqualTo(Folder))
        Assert.That(Path.GetFileName(result.BatchInputConfigPath), Does.Match("^scn3_\d{14}\.bdc$"))
        Assert.That(File.Exists(result.BatchInputConfigPath), [Is].True)
        Dim trx As String = Nothing, shown As String() = Nothing
        Using d As New Dialogs(Editor(Sub(frm)
                                          trx = frm.txtTrx.Text
                                          shown = Rows(frm)
                                          frm.btnClose.PerformClick()
                                      End Sub))
            ' Reopening with the returned scanner loads the saved file. The same transaction and
            ' rows as after the import prove the round trip.
            Call New FormBatchInput().ShowDialog(result)
        End Using
        Assert.That(trx, [Is].EqualTo("MM02"))
        Assert.That(shown, [Is].EqualTo(Expected))
    End Sub

    <Test>
    Public Sub ListShowsWhoUsesAFileAndDeletesIt()
        ' The folder may not exist on a fresh machine, so it is created before the file is written
        ' into it.
        Directory.CreateDirectory(Folder)
        Dim bdcPath = Path.Combine(Folder, "scn4_" & Guid.NewGuid().ToString("N") & ".bdc")
        BDC_CollectionSerialized.SaveXML(New BDC_data With {.TCode = "MM02"}, bdcPath)
        created.Add(bdcPath)
        Const name = "ScanGWBatchInputTest"
        Dim scanners As New List(Of Scanner) From {New Scanner With {.ScannerId = "scn4", .BatchInputConfigPath = bdcPath}}
        ' Writes the registry entry and runs sc.exe create.
        Dim info As New ServiceInformation(name, ELogLevel.Errors, scanners, "Alias4", EServiceAccess.BatchInput, "", "", "")
        Try
            ' The service name appears only after the external create has run, so the test waits
            ' up to 20 s for it.
            Dialogs.WaitFor(Function() Service1.GetAllServiceNames().Contains(name))
            Dim listed As Boolean, users As String() = Nothing, stillListed As Boolean = True
            Using d As New Dialogs(Sub(f)
                                       Dim frm = CType(f, FormBatchInputList)
                                       Dim item = frm.ListBoxBatchInput.Items.Cast(Of Object).FirstOrDefault(Function(i) i.ToString() = "MM02 - " & Path.GetFileName(bdcPath))
                                       listed = item IsNot Nothing
                                       ' Selecting the entry fills the second list with "alias -
                                       ' scanner id" for each service that uses the file.
                                       frm.ListBoxBatchInput.SelectedItem = item
                                       users = frm.ListBoxBatchInputAssociation.Items.Cast(Of String).ToArray()
                                       ' Button2 deletes the selected file and its entry. The
                                       ' entry is then looked up again to confirm it has left the
                                       ' list, and Button1 closes the form.
                                       frm.Button2.PerformClick()
                                       stillListed = frm.ListBoxBatchInput.Items.Cast(Of Object).Any(Function(i) i.ToString().EndsWith(Path.GetFileName(bdcPath)))
                                       frm.Button1.PerformClick()
                                   End Sub)
                Call New FormBatchInputList().ShowDialog()
                Assert.That(d.Done, [Is].True)
            End Using
            Assert.That(listed, [Is].True)
            Assert.That(users, [Is].EqualTo({"Alias4 - scn4"}).IgnoreCase)
            Assert.That(File.Exists(bdcPath), [Is].False)
            Assert.That(stillListed, [Is].False)
        Finally
            ' Removes the service even after a failed assert, so a later run can create it again.
            WindowTests.DeleteService(name)
        End Try
    End Sub

    <Test>
    Public Sub ShortLineStopsTheImportAndKeepsTheRowsBeforeIt()
        ' A two-field line is placed after the first four recording lines. The import stops there,
        ' so only the T line and the next three rows survive, which is Expected.Take(3).
        Dim rec = WriteRecording(Recording.Take(4).Concat({"BDC_OKCODE" & vbTab & "=ENTR"}).Concat(Recording.Skip(4)))
        Dim shown As String() = Nothing
        Using d As New Dialogs(Dialogs.Click("Import BDC data"), Dialogs.OpenFile(rec), Dialogs.Click("OK"),
                               Editor(Sub(frm)
                                          shown = Rows(frm)
                                          frm.btnClose.PerformClick()
                                      End Sub))
            Call New FormBatchInput().ShowDialog(New Scanner With {.ScannerId = "scn5"})
            Assert.That(d.Done, [Is].True)
            ' Seen(2) is the import's error box, after the editor and the file dialog, and the OK
            ' step answers it.
            Assert.That(d.Seen(2), Does.StartWith("Opening File Error"))
        End Using
        Assert.That(shown, [Is].EqualTo(Expected.Take(3)))
    End Sub

    <Test>
    Public Sub InterpretConvertsTheScan()
        Const scan = "LOT 12 BOX 345"
        ' %VALUE% gives the whole scan. %REGEX% with no number gives the first match ("12"), and
        ' %REGEX:1% gives the second ("345").
        Assert.That(ClassRFC.interpret("%VALUE%", scan), [Is].EqualTo(scan))
        Assert.That(ClassRFC.interpret("%REGEX%\d+", scan), [Is].EqualTo("12"))
        Assert.That(ClassRFC.interpret("%REGEX:1%\d+", scan), [Is].EqualTo("345"))
        Assert.That(ClassRFC.interpret("%DATE%", scan), [Is].EqualTo(Today.ToString("dd.MM.yyyy", CultureInfo.InvariantCulture)))
        Assert.That(ClassRFC.interpret("%SDATE%", scan), [Is].EqualTo(Today.ToString("yyyyMMdd", CultureInfo.InvariantCulture)))
        ' %TIME% is compared to within 5 s. %MTIME% drops the seconds, so its parsed minute can
        ' lie up to 59 s before Now, hence the 61 s margin.
        Assert.That(DateTime.ParseExact(ClassRFC.interpret("%TIME%", scan), "HH:mm:ss", CultureInfo.InvariantCulture), [Is].EqualTo(Now).Within(5).Seconds)
        Assert.That(DateTime.ParseExact(ClassRFC.interpret("%MTIME%", scan), "HH:mm", CultureInfo.InvariantCulture), [Is].EqualTo(Now).Within(61).Seconds)
        ' Text without a placeholder, such as an OK code or a program name, passes through
        ' unchanged.
        Assert.That(ClassRFC.interpret("/00", scan), [Is].EqualTo("/00"))
        Assert.That(ClassRFC.interpret("SAPLMGMM", scan), [Is].EqualTo("SAPLMGMM"))
    End Sub

    <Test>
    Public Sub BadPatternGivesAsterisksAndAnErrorMessage()
        ' The Dialogs are set up before the call because interpret shows its error box modally on
        ' this thread and returns only after OK.
        Using d As New Dialogs(Dialogs.Click("OK"))
            ' "[0-9" is an invalid pattern because its class is never closed. Rather than throw,
            ' interpret shows a message and returns eight asterisks.
            Assert.That(ClassRFC.interpret("%REGEX%[0-9", "LOT 12"), [Is].EqualTo("********"))
            Assert.That(d.Done, [Is].True)
        End Using
    End Sub
End Class
