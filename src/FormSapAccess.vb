Imports System.IO

''' <summary>
''' The SAP logon profiles (*.sapc) in ApplicationData/TELMEDOR/ScanGW: add, edit, delete.
''' </summary>
Public Class FormSapAccess
    ''' <summary>
    ''' Filled in step with ListBoxSapAccess, so an index serves both.
    ''' </summary>
    Private sapConfigs As New List(Of Sap.SapConfig)

    Private Sub FormSapAccess_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshConfigs()
    End Sub

    Private Sub RefreshConfigs()
        sapConfigs.Clear()
        ListBoxSapAccess.Items.Clear()
        ' The folder is created if it is missing, so Directory.GetFiles does not throw on a first
        ' run.
        Dim configPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW")
        If Not Directory.Exists(configPath) Then Directory.CreateDirectory(configPath)
        For Each configFile As String In Directory.GetFiles(configPath)
            ' ToUpper makes the extension test ignore case, so "a.sapc" and "a.SapC" both load,
            ' and any other file is skipped.
            If configFile.ToUpper.EndsWith(".SAPC") Then
                Dim sc = Sap.SapConfig.LoadFromFile(configFile)
                ' The list text is "SysId - Suser", and two profiles can share it, so handlers use
                ' the index into sapConfigs rather than the text.
                ListBoxSapAccess.Items.Add(sc.SysId & " - " & sc.Suser)
                sapConfigs.Add(sc)
            End If
        Next
    End Sub

    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        Dim frm As New FormAddSapAccess
        ' A new SapConfig is passed in and the dialog's returned config is saved only if
        ' SapConfig.IsEmpty rejects it. The list is reloaded from disk in either case.
        Dim sc As Sap.SapConfig = frm.ShowDialog(New Sap.SapConfig)
        If Not Sap.SapConfig.IsEmpty(sc) Then
            ' No path is given here, so SaveToFile chooses where a new profile is written.
            sc.SaveToFile()
        End If
        RefreshConfigs()
    End Sub

    Private Sub ButtonEdit_Click(sender As Object, e As EventArgs) Handles ButtonEdit.Click
        If ListBoxSapAccess.SelectedIndex > -1 Then
            ' The file path is taken before the dialog runs, and the edited config is saved to
            ' that same path, so an edit replaces its file instead of adding another.
            Dim location As String = sapConfigs(ListBoxSapAccess.SelectedIndex).Location
            Dim frm As New FormAddSapAccess
            Dim sc As Sap.SapConfig = frm.ShowDialog(sapConfigs(ListBoxSapAccess.SelectedIndex))
            If Not Sap.SapConfig.IsEmpty(sc) Then
                sc.SaveToFile(location)
            End If
            RefreshConfigs()
        End If
    End Sub

    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        If ListBoxSapAccess.SelectedIndex > -1 Then
            ' The profile file is deleted without confirmation, and the reload then rebuilds both
            ' lists from the files that remain.
            File.Delete(sapConfigs(ListBoxSapAccess.SelectedIndex).Location)
            RefreshConfigs()
        End If
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class
