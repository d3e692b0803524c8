''' <summary>
''' The global parameters shared by all services: view, change, back to the default.
''' </summary>
Public Class FormGlobalParameters
    ''' <summary>
    ''' Kept in step with ListBoxParameters, whose items show "key = value" text, so the same index
    ''' finds a parameter's bare name.
    ''' </summary>
    Private parameterNames As New List(Of String)

    Private Sub FormGlobalParameters_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadParameters()
    End Sub

    Private Sub LoadParameters()
        ' The index is read before the items are cleared, so the selection can be restored by
        ' position after the reload.
        Dim selected As Integer = ListBoxParameters.SelectedIndex
        parameterNames.Clear()
        ListBoxParameters.Items.Clear()
        For Each parameter In MRegistry.GetGlobalParameters()
            parameterNames.Add(parameter.Key)
            ListBoxParameters.Items.Add(parameter.Key & " = " & parameter.Value)
        Next
        If ListBoxParameters.Items.Count > 0 Then
            ' Clamps the old index into range. For example, 5 with 3 items gives 2, and -1 gives
            ' 0. The change raises SelectedIndexChanged, which reloads TextBoxValue and
            ' ButtonDefault for the restored row.
            ListBoxParameters.SelectedIndex = Math.Max(0, Math.Min(selected, ListBoxParameters.Items.Count - 1))
        End If
    End Sub

    Private Sub ListBoxParameters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxParameters.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, for example after the list is cleared, and
        ' then there is no name to look up.
        If ListBoxParameters.SelectedIndex > -1 Then
            Dim name As String = parameterNames(ListBoxParameters.SelectedIndex)
            TextBoxValue.Text = MRegistry.GetGlobalParameter(name)
            ' The Default button is enabled only for parameters that MRegistry reports as having a
            ' default.
            ButtonDefault.Enabled = MRegistry.IsGlobalParameterWithDefault(name)
        End If
    End Sub

    Private Sub ButtonSet_Click(sender As Object, e As EventArgs) Handles ButtonSet.Click
        If ListBoxParameters.SelectedIndex > -1 Then
            MRegistry.SetGlobalParameter(parameterNames(ListBoxParameters.SelectedIndex), TextBoxValue.Text)
            ' The reload shows the new value in the list text and keeps the same row selected.
            LoadParameters()
        End If
    End Sub

    Private Sub ButtonDefault_Click(sender As Object, e As EventArgs) Handles ButtonDefault.Click
        If ListBoxParameters.SelectedIndex > -1 Then
            ' Removes the stored entry, and the reload then lists whatever
            ' MRegistry.GetGlobalParameters returns for that name.
            MRegistry.DeleteGlobalParameter(parameterNames(ListBoxParameters.SelectedIndex))
            LoadParameters()
        End If
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class
