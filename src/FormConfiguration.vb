' Lists the installed Windows services whose service name starts with SCANGW, shows their state,
' and lets the user add, edit, start, stop, uninstall or view logs for the selected one.
' LoadServices rebuilds two parallel collections: the list view rows, and servicesInformation with
' one ServiceInformation per row in the same order. It runs on load, on a timer, on Refresh, and
' after every action that changes a service. Handlers find the selected service by matching the
' row's text against ServiceAlias in servicesInformation, not by row index.
Imports Microsoft
Imports System.Collections.Generic


Public Class FormConfiguration

    ''' <summary>
    ''' Filled only by LoadServices, in the same order as the ListViewServices rows, so a row index
    ''' can also be used as an index into this list.
    ''' </summary>
    Private servicesInformation As New List(Of ServiceInformation)

    Private Sub FormConfiguration_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        LoadServices()

        ' The timer is enabled only after the first fill, so the first periodic refresh cannot run
        ' before the list exists.
        TimerUpdateServices.Enabled = True
    End Sub


    ''' <summary>
    ''' Returns Nothing when no row is selected or no entry matches. The comparison ignores case,
    ''' and if several aliases match, the last one in the list wins.
    ''' </summary>
    Function GetCurrentSelectedServiceInformation() As ServiceInformation

        Dim serviceInfo As ServiceInformation = Nothing

        If Not IsNothing(ListViewServices.SelectedIndices) AndAlso ListViewServices.SelectedIndices.Count > 0 Then


            If ListViewServices.SelectedIndices(0) > -1 Then

                For i As Integer = 0 To servicesInformation.Count - 1

                    If Not IsNothing(servicesInformation(i)) Then
                        If Not ServiceInformation.IsNullOrEmpty(servicesInformation(i)) Then


                            ' An entry whose ServiceAlias is Nothing throws on ToUpper; the empty
                            ' Catch skips that entry and carries on with the rest.
                            Try

                                If ListViewServices.SelectedItems(0).Text.ToUpper = servicesInformation(i).ServiceAlias.ToUpper Then
                                    serviceInfo = servicesInformation(i)

                                End If

                            Catch ex As Exception

                            End Try

                        End If
                    End If

                Next

            End If

        End If

        Return serviceInfo

    End Function


    ''' <summary>
    ''' Rebuilds the view from the live service list and keeps the user's selection across the
    ''' rebuild. Selecting a row raises SelectedIndexChanged, which refills ListBoxScanner.
    ''' </summary>
    Private Sub LoadServices()

        ' The selection is read before both collections are cleared, because the lookup needs the
        ' old rows and entries.
        Dim serviceInfo As ServiceInformation = GetCurrentSelectedServiceInformation()


        Dim SelectedIndex As Integer = -1

        If ListViewServices.SelectedIndices.Count > 0 Then
            SelectedIndex = ListViewServices.SelectedIndices(0)
        End If

        ListViewServices.Items.Clear()
        servicesInformation.Clear()


        Dim services() As System.ServiceProcess.ServiceController
        services = System.ServiceProcess.ServiceController.GetServices

        Dim Serviceanzahl As Integer = 0

        Dim regVariablen As Microsoft.Win32.RegistryKey
        regVariablen = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\")

        For i As Integer = 0 To services.Length - 1

            If services(i).ServiceName.ToUpper.StartsWith("SCANGW") Then
                ' The entry is built from DisplayName, and its ServiceName is then used to query
                ' the status.
                Dim listedInfo As New ServiceInformation(services(i).DisplayName)

                Dim sc As New System.ServiceProcess.ServiceController(listedInfo.ServiceName)
                Dim strStatus As String

                ' Stopped, Running and Paused are shown by name. Pending states such as
                ' StartPending show as N/A, which is why the action handlers wait before
                ' reloading.
                Select Case sc.Status
                    Case System.ServiceProcess.ServiceControllerStatus.Running
                        strStatus = "Running"
                    Case System.ServiceProcess.ServiceControllerStatus.Stopped
                        strStatus = "Stopped"
                    Case System.ServiceProcess.ServiceControllerStatus.Paused
                        strStatus = "Paused"
                    Case Else
                        strStatus = "N/A"
                End Select
                ListViewServices.Items.Add(listedInfo.ServiceAlias).SubItems.Add(strStatus)
                servicesInformation.Add(listedInfo)
                Serviceanzahl = Serviceanzahl + 1
                sc.Dispose()
            End If
        Next
        ' Every controller returned by GetServices is disposed, including those for services that
        ' were not listed.
        For Each service In services
            service.Dispose()
        Next

        ' With rows present, the selection-change handler refills the scanner list. With none, no
        ' row gets selected, so the scanner list is cleared here instead.
        If servicesInformation.Count = 0 Then
            ListBoxScanner.Items.Clear()
        End If


        ' IndexOf finds the old selection only if ServiceInformation equality matches a freshly
        ' built entry. If it does not, the previous row position is used while still in range, and
        ' otherwise the first row. Example: row 3 was selected, IndexOf returns -1, and only 2
        ' rows now exist, so row 0 is selected.
        Dim index As Integer = servicesInformation.IndexOf(serviceInfo)

        If ListViewServices.Items.Count > 0 Then

            If index < 0 Then
                If SelectedIndex > -1 And SelectedIndex < ListViewServices.Items.Count Then
                    ListViewServices.Items(SelectedIndex).Selected = True
                Else
                    ListViewServices.Items(0).Selected = True
                End If
            Else
                ListViewServices.Items(index).Selected = True
            End If

        End If


        ' Focus and Select keep the restored selection highlighted as active.
        ListViewServices.Focus()
        ListViewServices.Select()

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        ' Passing Nothing opens the dialog for a new service rather than an existing one.
        Dim frm As New FormAddService(Nothing)
        frm.ShowDialog()

        ' The wait gives the new service time to be registered before it is listed.
        System.Threading.Thread.Sleep(2000)
        LoadServices()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click

        ' Unlike GetCurrentSelectedServiceInformation, this lookup falls back to ServiceName when
        ' the alias is Nothing, so such entries can still be uninstalled.
        If Not IsNothing(ListViewServices.SelectedIndices) AndAlso ListViewServices.SelectedIndices.Count > 0 Then
            If ListViewServices.SelectedIndices(0) > -1 Then

                Dim curServiceInformation As ServiceInformation = Nothing

                For i As Integer = 0 To servicesInformation.Count - 1

                    If IsNothing(servicesInformation(i).ServiceAlias) Then
                        If ListViewServices.SelectedItems(0).Text.ToUpper = servicesInformation(i).ServiceName.ToUpper Then
                            curServiceInformation = servicesInformation(i)
                        End If
                    Else
                        If ListViewServices.SelectedItems(0).Text.ToUpper = servicesInformation(i).ServiceAlias.ToUpper Then
                            curServiceInformation = servicesInformation(i)
                        End If
                    End If

                Next

                If Not IsNothing(curServiceInformation) Then
                    ' Only Yes proceeds; No and Cancel both leave the service installed.
                    If MsgBox("Do you really want to uninstall the selected Service?", MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then

                        ' The service name is quoted so that names containing spaces reach sc.exe
                        ' as a single argument.
                        Dim sc_delete As String = "delete """ & curServiceInformation.ServiceName & """"
                        Dim p As New Diagnostics.Process
                        p.StartInfo = New System.Diagnostics.ProcessStartInfo("sc.exe", sc_delete)
                        p.StartInfo.CreateNoWindow = True
                        ' The runas verb asks for elevation, because deleting a service through
                        ' sc.exe needs administrator rights.
                        p.StartInfo.Verb = "runas"
                        p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden


                        Try
                            ' A declined elevation prompt throws here and leaves the registry as it is.
                            p.Start()
                            p.Dispose()
                            Dim regVariablen As Microsoft.Win32.RegistryKey
                            regVariablen = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\")

                            ' Removes the subkey named after the service under the ScanGW key.
                            ' This runs right after the process starts, without waiting for sc.exe
                            ' to finish.
                            regVariablen.DeleteSubKeyTree(curServiceInformation.ServiceName)
                        Catch ex As Exception

                        End Try

                    End If
                End If

            End If

            ' This reload runs whenever a row was selected, even if the user declined or nothing
            ' matched.
            System.Threading.Thread.Sleep(2000)
            LoadServices()
        End If

    End Sub

    Private Sub ButtonRefresh_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRefresh.Click
        LoadServices()
    End Sub

    Private Sub ButtonRunService_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRunService.Click

        Dim serviceInfo As ServiceInformation = GetCurrentSelectedServiceInformation()

        If Not IsNothing(serviceInfo) Then

            Dim service As New System.ServiceProcess.ServiceController(serviceInfo.ServiceName)
            ' Start is attempted only if Lizenz.Licensed is true after initializing with this
            ' service's name. An unlicensed service is reported and not reloaded.
            Lizenz.Initialize(MRegistry.Kunde, MRegistry.LicenceKey, serviceInfo.ServiceName, MRegistry.KundeName, True)
            If Lizenz.Licensed Then
                Try
                    service.Start()
                Catch ex As Exception
                    MsgBox("Service could not be started.")
                End Try
                ' The wait lets the service leave StartPending, so the reload is more likely to
                ' show Running rather than N/A.
                System.Threading.Thread.Sleep(2000)
                LoadServices()
            Else
                MsgBox("Not licensed: " & serviceInfo.ServiceName)
            End If

        End If

    End Sub

    Private Sub ButtonStopService_Click(sender As System.Object, e As System.EventArgs) Handles ButtonStopService.Click
        Dim serviceInfo As ServiceInformation = GetCurrentSelectedServiceInformation()


        If Not IsNothing(serviceInfo) Then
            Dim service As New System.ServiceProcess.ServiceController(serviceInfo.ServiceName)

            ' Stop is requested only for a running service. A paused or pending one is left alone.
            If service.Status = ServiceProcess.ServiceControllerStatus.Running Then
                service.Stop()
            End If

        End If
        ' The wait and reload happen even when nothing was selected.
        System.Threading.Thread.Sleep(2000)
        LoadServices()

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim serviceInfo As ServiceInformation = GetCurrentSelectedServiceInformation()

        If Not IsNothing(serviceInfo) Then
            Dim service As New System.ServiceProcess.ServiceController(serviceInfo.ServiceName)

            If service.Status = ServiceProcess.ServiceControllerStatus.Running Then
                ' Declining still opens the edit dialog; only the stop and refresh are skipped.
                If MsgBox("The service is currently running. In order to modify it, it has to be stopped. Do you want to stop the service?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    service.Stop()
                    System.Threading.Thread.Sleep(2000)
                    LoadServices()
                End If
            End If

            Dim frm As New FormAddService(serviceInfo)
            ' The dialog's result replaces the edited entry at its old position, provided that
            ' entry is still in the list.
            Dim info As ServiceInformation = frm.ShowDialog()

            Dim index As Integer = servicesInformation.IndexOf(serviceInfo)

            If index > -1 Then
                servicesInformation(index) = info
            End If

            System.Threading.Thread.Sleep(2000)
            LoadServices()

        End If

    End Sub

    Private Sub ButtonLog_Click(sender As System.Object, e As System.EventArgs) Handles ButtonLog.Click
        ' Nothing opens the general log; the handler below passes the selected service for its own
        ' log.
        Dim frm As New FormLog(Nothing)
        frm.ShowDialog()
    End Sub

    Private Sub ButtonSpecificLog_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSpecificLog.Click

        Dim serviceInfo As ServiceInformation = GetCurrentSelectedServiceInformation()

        If Not IsNothing(serviceInfo) Then

            Dim frm As New FormLog(serviceInfo)
            frm.ShowDialog()

        End If

    End Sub

    Private Sub ListViewServices_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListViewServices.SelectedIndexChanged

        ListBoxScanner.Items.Clear()

        Dim serviceInfo As ServiceInformation = GetCurrentSelectedServiceInformation()

        If Not IsNothing(serviceInfo) Then

            For i As Integer = 0 To serviceInfo.ScannerIds.Count - 1
                ListBoxScanner.Items.Add(serviceInfo.ScannerIds(i).ScannerId)
            Next

            ' Only the first scanner ID is preselected, and only when the service has at least
            ' one.
            If ListBoxScanner.SelectedIndex < 0 And serviceInfo.ScannerIds.Count > 0 Then
                ListBoxScanner.SelectedIndex = 0
            End If

        End If

    End Sub

    Private Sub ButtonSapAccess_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSapAccess.Click
        Dim frm As New FormSapAccess()
        frm.ShowDialog()

    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim frm As New FormBatchInputList()
        frm.ShowDialog()
    End Sub


    Private Sub TimerUpdateServices_Tick(sender As System.Object, e As System.EventArgs) Handles TimerUpdateServices.Tick
        ' The timer is off while the list is rebuilt, so the next interval counts from the end of
        ' the refresh rather than its start.
        TimerUpdateServices.Enabled = False
        LoadServices()
        TimerUpdateServices.Enabled = True

    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Me.Close()
    End Sub

    Private Sub ButtonAbout_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAbout.Click
        Dim frm As New formAbout()
        frm.ShowDialog()

    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Dim frm As New FormGlobalParameters()
        frm.ShowDialog()
    End Sub
End Class
