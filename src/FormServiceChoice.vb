''' <summary>
''' Asked at program start when ScanGW services are installed: Yes runs the selected service in
''' this console (its name in Tag), No opens the configuration, any other result quits.
''' </summary>
Public Class FormServiceChoice

    Private Sub FormServiceChoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each name As String In Service1.GetAllServiceNames()
            ListBoxServices.Items.Add(name)
        Next
        If ListBoxServices.Items.Count > 0 Then
            ListBoxServices.SelectedIndex = 0
        End If
    End Sub

    Private Sub ButtonRun_Click(sender As Object, e As EventArgs) Handles ButtonRun.Click
        If ListBoxServices.SelectedIndex > -1 Then
            Me.Tag = ListBoxServices.SelectedItem.ToString()
            Me.DialogResult = DialogResult.Yes
        End If
    End Sub
End Class
