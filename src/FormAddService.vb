' Dialog for creating or editing a service: it collects a list of scanners, an alias, a log level
' and a per-scanner access mode, and ShowDialog turns them into a new ServiceInformation. The
' constructor preloads a given service, then the Load handler fixes the internal name, defaults
' the log level and proposes a free alias. Scanners are matched by their ScannerId text, ignoring
' case, so the list box, the access combo box and the webservice text box all read and write
' whichever entry in internalScanners matches the selected ID. The canceled flag, set by the Add
' and Cancel buttons, decides whether ShowDialog returns a result.
Imports Cognex.DataMan.SDK
Imports Cognex.DataMan.SDK.Utils

Public Class FormAddService
    ''' <summary>
    ''' Working list of scanners for the service; the list box shows only their IDs, and every edit
    ''' in the dialog is written back into this list.
    ''' </summary>
    Private internalScanners As New List(Of Scanner)
    Private givenServiceInformation As ServiceInformation = Nothing
    ''' <summary>
    ''' Starts True so that closing the window any way other than ButtonAdd counts as a cancel.
    ''' </summary>
    Private canceled As Boolean = True
    ''' <summary>
    ''' Set in the Load handler, either to the given service's ServiceName or to a fresh timestamped
    ''' name, and shown in LabelInternalName.
    ''' </summary>
    Private preName As String 'Internal name.
    ''' <summary>
    ''' Receives the result of the licence dialog and is passed into the ServiceInformation built by
    ''' ShowDialog.
    ''' </summary>
    Private response As String = Nothing
    Private kunde As String = Nothing

    ''' <summary>
    ''' pService Nothing means a new service; otherwise its scanners, alias and log level are loaded
    ''' into the controls before Load runs.
    ''' </summary>
    Public Sub New(pService As ServiceInformation)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If (IsNothing(pService) = False) Then
            ButtonAdd.Text = "Save"
            givenServiceInformation = pService
            internalScanners = pService.ScannerIds
            Me.RefreshScanners()

            TextBoxServiceAlias.Text = pService.ServiceAlias

            ' The combo box items use singular texts such as "Error" and "Warning"; a level with
            ' no matching item leaves nothing selected, and Load then falls back to index 0.
            Select Case pService.LogLevel
                Case MRegistry.ELogLevel.All
                    Me.SelectValue("All")
                Case MRegistry.ELogLevel.Errors
                    Me.SelectValue("Error")
                Case MRegistry.ELogLevel.Warnings
                    Me.SelectValue("Warning")
                Case MRegistry.ELogLevel.Information
                    Me.SelectValue("Information")
                Case MRegistry.ELogLevel.None
                    Me.SelectValue("None")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Compares item texts ignoring case and selects the first match; if nothing matches, the
    ''' current selection stays as it was.
    ''' </summary>
    Private Sub SelectValue(ByVal pValue As String)
        For i As Integer = 0 To ComboBoxLogLevel.Items.Count - 1
            If (pValue.ToUpper() = ComboBoxLogLevel.Items.Item(i).ToString().ToUpper()) Then
                ComboBoxLogLevel.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Blocks until the form closes, then returns Nothing when canceled, when there is no scanner,
    ''' or when the alias is blank or whitespace.
    ''' </summary>
    Public Overloads Function ShowDialog() As ServiceInformation
        MyBase.ShowDialog()
        If (canceled = False) Then
            If (internalScanners.Count > 0 And String.IsNullOrWhiteSpace(TextBoxServiceAlias.Text) = False) Then
                Dim internalServiceName As String
                ' A given service without a ServiceName takes the fresh name that the load gave it.
                If (IsNothing(givenServiceInformation) = False AndAlso IsNothing(givenServiceInformation.ServiceName) = False) Then
                    internalServiceName = givenServiceInformation.ServiceName
                Else
                    internalServiceName = preName
                End If
                ' ComboBoxSAPAccess.Text is the access shown for the scanner selected last. It is empty if
                ' nothing is selected.
                Dim vServiceInformation As New ServiceInformation(internalServiceName, MRegistry.ConvertLogLevel(ComboBoxLogLevel.Text), internalScanners, TextBoxServiceAlias.Text, ServiceInformation.ConvertServiceAccess(ComboBoxSAPAccess.Text), response, kunde, MRegistry.KundeName)
                Return vServiceInformation
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Runs after the constructor, so givenServiceInformation is already set when an existing
    ''' service is being edited.
    ''' </summary>
    Private Sub FormAddService_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If (IsNothing(givenServiceInformation) = False) Then
            If (IsNothing(givenServiceInformation.ServiceName) = False) Then
                preName = givenServiceInformation.ServiceName
                ' The licence label is only set here for a service that already has a name; new
                ' services get it from Button3.
                If (Lizenz.CheckKey(givenServiceInformation.LicenceKey, givenServiceInformation.Kunde, givenServiceInformation.KundeName)) Then
                    Label1.Text = "Licenced"
                Else
                    Label1.Text = "Not licenced"
                End If
            Else
                ' Fresh internal name: "SCANGW" followed by 14 digits of the local time from year
                ' down to seconds.
                preName = "SCANGW" + Now.ToString("yyyyMMddHHmmss")
            End If
        Else
            preName = "SCANGW" + Now.ToString("yyyyMMddHHmmss")
        End If
        LabelInternalName.Text = preName
        If (Me.ComboBoxLogLevel.SelectedIndex = -1) Then
            ComboBoxLogLevel.SelectedIndex = 0
        End If

        'Check if AliasName is filled automatically, based on the last serviceAilas added in SCANGW systems.
        If (String.IsNullOrWhiteSpace(Me.TextBoxServiceAlias.Text)) Then
            ' Proposes the first alias "ScanGW<n>", counting n up from 1, that no stored service
            ' uses, ignoring case. With stored aliases "SCANGW1" and "ScanGW2" it tries ScanGW1
            ' and ScanGW2, both taken, and settles on ScanGW3; with no stored services it takes
            ' ScanGW1 at once.
            Dim information As List(Of ServiceInformation) = ServiceInformation.GetAllServiceInformation()
            'Check if the standardName ScanGW+ID exists.
            Dim input As String = "ScanGW"
            Dim preLength = input.Length
            input += "1"
            Dim valid As Boolean = False
            Dim notNames As Integer = 0

            While valid = False
                notNames = 0
                For i As Integer = 0 To information.Count - 1
                    If (information(i).ServiceAlias.ToUpper() <> input.ToUpper()) Then
                        notNames += 1
                    End If
                Next
                ' The candidate is free only when every stored alias differed from it.
                If (information.Count = notNames) Then
                    valid = True
                Else
                    valid = False
                    ' Parses the digits after the six-character prefix and adds one, so "ScanGW9"
                    ' becomes "ScanGW10".
                    input = "ScanGW" + (CInt(input.Substring(preLength, input.Length - preLength)) + 1).ToString()
                End If
            End While

            TextBoxServiceAlias.Text = input
        End If

        ' ComboBoxSAPAccess is disabled in the designer until the service has at least one scanner.
        If (internalScanners.Count > 0) Then
            Me.ComboBoxSAPAccess.Enabled = True
        End If

        Me.Button1.Select()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim tempForm As New FormAddScanner()
        ' FormAddScanner returns Nothing when no scanner is produced; only scanners with a
        ' ScannerId are added, and duplicate IDs are not rejected here.
        Dim vScanner As Scanner = tempForm.ShowDialog()
        If (IsNothing(vScanner) = False) Then
            If (IsNothing(vScanner.ScannerId) = False) Then
                Me.internalScanners.Add(vScanner)
                Me.ComboBoxSAPAccess.Enabled = True
                RefreshScanners()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clear resets the selection, so the first scanner is selected again. That raises
    ''' SelectedIndexChanged, which syncs ComboBoxSAPAccess and the access controls.
    ''' </summary>
    Sub RefreshScanners()
        ListBoxScanner.Items.Clear()
        For i As Integer = 0 To Me.internalScanners.Count - 1
            ' Only the ID text goes into the list box, which is why the other handlers find
            ' scanners by comparing IDs and not by index.
            Me.ListBoxScanner.Items.Add(Me.internalScanners(i).ScannerId)
        Next
        If (Me.ListBoxScanner.SelectedIndex < 0 And Me.ListBoxScanner.Items.Count > 0) Then
            Me.ListBoxScanner.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Removes the first scanner whose ID equals the selected text, ignoring case; Exit For stops
    ''' the index loop right after the list shrinks.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If (ListBoxScanner.SelectedIndex > -1) Then
            For i As Integer = 0 To Me.internalScanners.Count - 1
                If (ListBoxScanner.SelectedItem.ToString().ToUpper() = Me.internalScanners(i).ScannerId.ToUpper()) Then
                    Me.internalScanners.RemoveAt(i)
                    RefreshScanners()
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ButtonAdd_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAdd.Click
        ' Must be set before Close, because ShowDialog reads the flag as soon as the modal loop
        ' ends.
        canceled = False
        Me.Close()
    End Sub

    Private Sub ButtonBatchInput_Click(sender As System.Object, e As System.EventArgs) Handles ButtonBatchInput.Click
        If (ListBoxScanner.SelectedIndex > -1) Then
            Dim returnScanner As Scanner
            Dim selectedId As String
            ' ListBoxScanner.Text is the selected item's text, that is, the scanner ID.
            selectedId = ListBoxScanner.Text
            returnScanner = Nothing
            For i As Integer = 0 To Me.internalScanners.Count - 1
                If (Me.internalScanners(i).ScannerId.ToLower() = selectedId.ToLower()) Then
                    returnScanner = Me.internalScanners(i)
                    Exit For
                End If
            Next
            If (IsNothing(returnScanner) = False) Then
                Dim frm As New FormBatchInput()
                ' The scanner returned by the batch input dialog replaces the entry it was opened
                ' for, at the same position.
                Dim nScanner As Scanner = frm.ShowDialog(returnScanner)
                'Save it automatically.
                Dim index = Me.internalScanners.IndexOf(returnScanner)
                If (index > -1) Then
                    Me.internalScanners(index) = nScanner
                Else
                    MsgBox("change couldnt be saved.")
                End If
            Else
                MsgBox("No valid scanner selected")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the first scanner whose ID matches the selected list text, ignoring case, or Nothing
    ''' when nothing is selected or no ID matches.
    ''' </summary>
    Function GetSelectedScanner() As Scanner
        Dim returnScanner As Scanner = Nothing
        If (ListBoxScanner.SelectedIndex > -1) Then
            For i As Integer = 0 To Me.internalScanners.Count - 1
                If (Me.ListBoxScanner.Text.ToUpper() = Me.internalScanners(i).ScannerId.ToUpper()) Then
                    returnScanner = Me.internalScanners(i)
                    Exit For
                End If
            Next
        End If
        Return returnScanner
    End Function

    ''' <summary>
    ''' Puts pScanner in the slot of the first scanner whose ID matches the selected list text; does
    ''' nothing without a selection.
    ''' </summary>
    Sub SetSelectedScanner(pScanner As Scanner)
        If (ListBoxScanner.SelectedIndex > -1) Then
            For i As Integer = 0 To Me.internalScanners.Count - 1
                If (Me.ListBoxScanner.Text.ToUpper() = Me.internalScanners(i).ScannerId.ToUpper()) Then
                    Me.internalScanners(i) = pScanner
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Selects the first item whenever the list has items but no selection.
    ''' </summary>
    Private Sub ListBoxScanner_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles ListBoxScanner.ControlAdded
        If (Me.ListBoxScanner.SelectedIndex < 0 And Me.ListBoxScanner.Items.Count > 0) Then
            Me.ListBoxScanner.SelectedIndex = 0
        End If
    End Sub

    Private Sub ListBoxScanner_ControlRemoved(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles ListBoxScanner.ControlRemoved
        If (Me.ListBoxScanner.SelectedIndex < 0 And Me.ListBoxScanner.Items.Count > 0) Then
            Me.ListBoxScanner.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Setting ComboBoxSAPAccess.SelectedIndex fires its SelectedIndexChanged handler, which shows the
    ''' webservice box or the batch input button. Any other access value is shown as batch input.
    ''' </summary>
    Private Sub ListBoxScanner_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBoxScanner.SelectedIndexChanged
        ' When no scanner matches, ComboBoxSAPAccess keeps its previous index.
        Dim selectedScanner = Me.GetSelectedScanner()
        If (IsNothing(selectedScanner) = False) Then
            Select Case selectedScanner.Access
                Case EServiceAccess.WebService
                    Me.ComboBoxSAPAccess.SelectedIndex = 1
                Case EServiceAccess.BatchInput
                    Me.ComboBoxSAPAccess.SelectedIndex = 0
                Case Else
                    Me.ComboBoxSAPAccess.SelectedIndex = 0
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes the chosen access mode into the selected scanner and shows the controls for it: index
    ''' 1 is webservice, index 0 batch input. Any other index, including -1 when nothing is
    ''' selected, is treated as webservice.
    ''' </summary>
    Private Sub ComboBoxSAPAccess_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxSAPAccess.SelectedIndexChanged
        Dim selectedScanner = Me.GetSelectedScanner()
        If (IsNothing(selectedScanner) = False) Then
            Select Case Me.ComboBoxSAPAccess.SelectedIndex
                Case 1 'Webservice
                    selectedScanner.Access = EServiceAccess.WebService
                    Me.TextBoxWebservice.Visible = True
                    Me.LabelWebService.Visible = True
                    Me.ButtonBatchInput.Visible = False
                    Try
                        ' Setting the text raises TextBoxWebservice_TextChanged, which stores the
                        ' same value back into the selected scanner.
                        Me.TextBoxWebservice.Text = selectedScanner.WebService
                    Catch vException As Exception

                    End Try

                Case 0 'BatchInput
                    selectedScanner.Access = EServiceAccess.BatchInput
                    Me.TextBoxWebservice.Visible = False
                    Me.LabelWebService.Visible = False
                    Me.ButtonBatchInput.Visible = True
                Case Else
                    selectedScanner.Access = EServiceAccess.WebService
                    Me.TextBoxWebservice.Visible = True
                    Me.LabelWebService.Visible = True
                    Me.ButtonBatchInput.Visible = False
                    Try
                        Me.TextBoxWebservice.Text = selectedScanner.WebService
                    Catch vException As Exception

                    End Try

            End Select
            ' Stores the updated scanner back into the list slot matching the selected ID.
            Me.SetSelectedScanner(selectedScanner)
        End If
    End Sub

    ''' <summary>
    ''' Copies every change in the webservice text into the selected scanner and writes it back at
    ''' that scanner's position in internalScanners.
    ''' </summary>
    Private Sub TextBoxWebservice_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxWebservice.TextChanged
        If (Me.ListBoxScanner.SelectedIndex > -1) Then
            Dim scan As Scanner = Me.GetSelectedScanner()
            Dim index As Integer = Me.internalScanners.IndexOf(scan)

            scan.WebService = Me.TextBoxWebservice.Text
            Me.internalScanners(index) = scan
        End If

    End Sub

    Private Sub ButtonCancel_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancel.Click
        canceled = True
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim vLicence As New FormLicence()
        ' Hands over kunde and the internal name; the returned response goes into the
        ' ServiceInformation that ShowDialog builds.
        response = vLicence.ShowDialog(kunde, preName)
        ' The label reflects Lizenz.Licensed as it stands after the licence dialog closes.
        If (Lizenz.Licensed = True) Then
            Label1.Text = "Licenced"
        Else
            Label1.Text = "Not licenced"
        End If
    End Sub
End Class
