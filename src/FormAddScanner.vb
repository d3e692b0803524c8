' Finds DataMan scanners over Ethernet and serial, lets the user pick one from a list or enter an
' IP address and port by hand, and returns a Scanner built from that choice. Load hides the
' controls and starts both discoverers, and a five-second timer shows the controls once discovery
' has had time to fill the list. Discovery events are posted back to the UI thread through the
' captured synchronization context. Add sets isCanceled to False and closes the form, and the
' ShowDialog overload then reads that flag and the controls to build the result.
Imports Cognex.DataMan.SDK
Imports Cognex.DataMan.SDK.Discovery
Imports System.Net

Public Class FormAddScanner
    ''' <summary>
    ''' Starts True, so only the Add button counts as confirming; closing the window any other way
    ''' cancels.
    ''' </summary>
    Private isCanceled As Boolean = True
    ''' <summary>
    ''' Captured in Load so that discovery callbacks can post their list updates back to the UI
    ''' thread.
    ''' </summary>
    Dim _syncContext As WindowsFormsSynchronizationContext = Nothing
    ''' <summary>
    ''' Set only by ButtonAdd_Click in manual mode, from either the typed name or the name the
    ''' device reports.
    ''' </summary>
    Dim returnScannerName As String = String.Empty

    ''' <summary>
    ''' Returns a Scanner instead of a DialogResult. When the form is canceled, or list mode has an
    ''' empty ScannerId, no Return is reached, so the caller gets Nothing.
    ''' </summary>
    Public Overloads Function ShowDialog() As Scanner
        MyBase.ShowDialog()
        If (Not isCanceled) Then
            ' Manual mode skips this check because its ScannerId comes from returnScannerName,
            ' which Add has already settled.
            If (Not CheckBoxManual.Checked AndAlso String.IsNullOrWhiteSpace(ComboBoxScannerId.Text)) Then
                MsgBox("The ScannerId-Value is empty. Please try again.")
            Else
                Dim newScanner As New Scanner
                If (CheckBoxManual.Checked) Then
                    newScanner.ScannerId = returnScannerName
                    newScanner.IpAddress = TextBoxIpAddress.Text
                    newScanner.Port = TextBoxPort.Text
                Else
                    ' In list mode only the selected entry's text is stored, and IpAddress and
                    ' Port are not assigned.
                    newScanner.ScannerId = ComboBoxScannerId.Text
                End If
                Return newScanner
            End If
        End If
    End Function

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below bind to each discoverer's
    ''' SystemDiscovered event.
    ''' </summary>
    Private WithEvents _ethSystemDiscoverer As EthSystemDiscoverer = Nothing
    Private WithEvents _serSystemDiscoverer As SerSystemDiscoverer = Nothing
    Private Sub FormAddScanner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Load runs on the UI thread, so this captures the context that later callbacks post to.
        _syncContext = WindowsFormsSynchronizationContext.Current
        ComboBoxScannerId.Visible = False
        ButtonAdd.Visible = False
        ButtonCancel.Visible = False
        LabelScannerId.Visible = False
        CheckBoxManual.Visible = False
        GroupBox1.Visible = False

        _ethSystemDiscoverer = New EthSystemDiscoverer()
        _serSystemDiscoverer = New SerSystemDiscoverer()
        _ethSystemDiscoverer.Discover()
        _serSystemDiscoverer.Discover()
        ' The controls stay hidden for 5000 ms while discovery fills the combo box, and
        ' Timer1_Tick then shows them.
        Timer1.Interval = 5000
        Timer1.Enabled = True
    End Sub

    Private Sub _ethSystemDiscoverer_SystemDiscovered(ByVal systemInfo As EthSystemDiscoverer.SystemInfo) Handles _ethSystemDiscoverer.SystemDiscovered
        ' The event may be raised off the UI thread, so the add is queued to the form's thread
        ' instead of touching the combo box directly.
        _syncContext.Post(Sub(o)
            ComboBoxScannerId.Items.Add(systemInfo.ToString())
        End Sub, Nothing)
    End Sub

    Private Sub _serSystemDiscoverer_SystemDiscovered(ByVal systemInfo As SerSystemDiscoverer.SystemInfo) Handles _serSystemDiscoverer.SystemDiscovered
        _syncContext.Post(Sub(o)
            ComboBoxScannerId.Items.Add(systemInfo.ToString())
        End Sub, Nothing)
    End Sub


    ''' <summary>
    ''' In list mode nothing is checked here; the empty ScannerId check runs in ShowDialog after
    ''' the form closes.
    ''' </summary>
    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        If (CheckBoxManual.Checked) Then
            Dim ret As String = String.Empty
            ' The endpoint is probed silently so the user sees only the messages below. When the
            ' probe succeeds, ret holds the name the device reported.
            If (Not TestIpEndPoint(TextBoxIpAddress.Text, TextBoxPort.Text, ret, True)) Then
                If (String.IsNullOrWhiteSpace(TextBoxScannerName.Text)) Then
                    MessageBox.Show("Cannot connect to scanner to receive scanner name and none is manually provided. Please Enter the correct scanner name.")
                    TextBoxScannerName.Focus()
                    Return
                Else
                    Dim result As DialogResult = MessageBox.Show("Cannot connect to the scanner. Do you want to save anyway? Make sure to that the given scanner name is correct!", "Connection Error", MessageBoxButtons.YesNo)
                    Select Case (result)
                        Case DialogResult.Yes
                            'Manually named and forced - Save it
                            returnScannerName = TextBoxScannerName.Text
                            isCanceled = False
                            Me.Close()
                        Case DialogResult.No
                            Return
                    End Select
                    ' On Yes the form has already closed, so both answers leave here without
                    ' reaching the common close at the end.
                    Return
                End If
            Else
                If String.IsNullOrWhiteSpace(TextBoxScannerName.Text) Then
                    ' ret can still be empty here, because TestIpEndPoint returns True without
                    ' setting a name when Connect ends in a state other than Connected.
                    Dim result As DialogResult = MessageBox.Show("No custom name is provided. Do you want to use the scanners default name '" & ret & "'?", "Custom Scanner Name", MessageBoxButtons.OKCancel)
                    Select Case (result)
                        Case DialogResult.OK
                            'Scanner was found and user wants the default name, let's save it
                            returnScannerName = ret
                        Case DialogResult.Cancel
                            Return
                    End Select
                Else
                    'A custom name was given - save it
                    returnScannerName = TextBoxScannerName.Text
                End If
            End If
        End If

        ' Reached directly in list mode, and in manual mode only after returnScannerName has been
        ' set.
        isCanceled = False
        Me.Close()
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        isCanceled = True
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled first so the controls are shown once and the timer does not fire again.
        Timer1.Enabled = False
        ComboBoxScannerId.Visible = True
        ButtonAdd.Visible = True
        ButtonCancel.Visible = True
        LabelScannerId.Visible = True
        CheckBoxManual.Visible = True
        GroupBox1.Visible = True
        Label1.Visible = False
    End Sub

    Private Sub CheckBoxManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxManual.CheckedChanged
        ' Only one input path is enabled at a time: the discovered list or the manual address
        ' group.
        If CheckBoxManual.Checked Then
            ComboBoxScannerId.Enabled = False
            GroupBox1.Enabled = True
        Else
            ComboBoxScannerId.Enabled = True
            GroupBox1.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sipAddress = TextBoxIpAddress.Text
        Dim sport = TextBoxPort.Text
        Dim scannerName As String = String.Empty
        ' Not silent, so parse errors are shown to the user. On success the reported name fills
        ' the name box for Add to use.
        If (TestIpEndPoint(sipAddress, sport, scannerName)) Then
            TextBoxScannerName.Text = scannerName
            MessageBox.Show("Scanner " & scannerName & " found!")
        Else
            MessageBox.Show("Cannot connect!")
        End If
    End Sub

    ''' <summary>
    ''' Returns False only for an IP address that does not parse or when connecting or the command
    ''' throws. A port that is blank or not numeric, such as "abc", becomes 0, and 0 selects the
    ''' connector constructor that takes no port.
    ''' </summary>
    Private Function TestIpEndPoint(ByVal sipAddress As String, ByVal sport As String, ByRef scannerName As String, Optional ByVal silent As Boolean = False) As Boolean
        Dim retValue As Boolean
        Dim port As Integer = 0
        Dim address As IPAddress = Nothing

        If Not IPAddress.TryParse(sipAddress, address) Then
            If Not silent Then MessageBox.Show("Invalid IP-Address!")
            Return False
        End If
        If (String.IsNullOrWhiteSpace(sport) OrElse Not Integer.TryParse(sport, port)) Then
            If Not silent Then MessageBox.Show("Invalid Port! Default will be used.")
            port = 0
        End If
        Dim connector As EthSystemConnector
        If port = 0 Then
            connector = New EthSystemConnector(address)
        Else
            connector = New EthSystemConnector(address, port)
        End If

        Dim dmSystem As New DataManSystem(connector)

        Try
            dmSystem.Connect(5000)
            If (dmSystem.State = ConnectionState.Connected) Then
                ' Sends the DMCC command and uses the response payload as the scanner name.
                Dim response As DmccResponse = dmSystem.SendCommand("GET DEVICE.NAME")
                scannerName = response.PayLoad
            End If
            retValue = True
        Catch ex As Exception
            retValue = False
        Finally
            ' Disconnects only when the connection was made, but always disposes, so the system is
            ' released on both success and failure.
            If (dmSystem.State = ConnectionState.Connected) Then
                dmSystem.Disconnect()
            End If
            dmSystem.Dispose()
        End Try
        Return retValue
    End Function

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
