' Lists the batch-input definitions saved as .BDC files in the per-user ScanGW folder, shows which
' service scanners use the selected one, and deletes a chosen definition file. LoadBatchInputs
' rebuilds both the list box and the batchInputs table, which maps each loaded object to its file
' path. The selection handler and the delete button both read that table, so it is refilled from
' disk after every change.
Imports System.IO

Public Class FormBatchInputList
    ''' <summary>
    ''' Keys are the BDC_data objects shown in ListBoxBatchInput and values are their full file
    ''' paths; Add throws if two loaded objects count as equal keys.
    ''' </summary>
    Dim batchInputs As New Hashtable
    Dim allServiceInformation As List(Of ServiceInformation)

    Private Sub LoadBatchInputs()
        Me.ListBoxBatchInput.Items.Clear()
        Me.ListBoxBatchInputAssociation.Items.Clear()
        batchInputs.Clear()

        ' Load XML 
        Dim basePath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW")
        If Not Directory.Exists(basePath) Then Directory.CreateDirectory(basePath)

        allServiceInformation = ServiceInformation.GetAllServiceInformation()

        Dim allFiles As String() = Directory.GetFiles(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW"))
        Dim bdcData As BDC_data

        ' Only files whose names end in .BDC, in any letter case, are loaded, and subfolders are
        ' not searched.
        For i As Integer = 0 To allFiles.Length - 1
            If allFiles(i).ToUpper.EndsWith(".BDC") Then
                bdcData = BDC_CollectionSerialized.LoadXML(allFiles(i))
                Me.ListBoxBatchInput.Items.Add(bdcData)
                batchInputs.Add(bdcData, allFiles(i))
            End If
        Next

        ' Setting the index raises SelectedIndexChanged, which fills the association list for the
        ' first entry.
        If ListBoxBatchInput.SelectedIndex < 0 And ListBoxBatchInput.Items.Count > 0 Then
            ListBoxBatchInput.SelectedIndex = 0
        End If
    End Sub

    Private Sub FormBatchInputList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadBatchInputs()
    End Sub

    Private Sub ListBoxBatchInput_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxBatchInput.SelectedIndexChanged
        Me.ListBoxBatchInputAssociation.Items.Clear()

        If ListBoxBatchInput.SelectedIndex > -1 Then
            Dim s As String = batchInputs(ListBoxBatchInput.SelectedItem).ToString

            For i As Integer = 0 To allServiceInformation.Count - 1
                For j As Integer = 0 To allServiceInformation.Item(i).ScannerIds.Count - 1
                    Dim currentScanner As Scanner = allServiceInformation.Item(i).ScannerIds.Item(j)
                    ' Both paths are upper-cased, so a scanner matches when its configured path
                    ' equals this file's full path apart from letter case.
                    If currentScanner.BatchInputConfigPath.ToUpper = s.ToUpper Then
                        Me.ListBoxBatchInputAssociation.Items.Add(allServiceInformation.Item(i).ServiceAlias & " - " & allServiceInformation.Item(i).ScannerIds.Item(j).ScannerId)
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If ListBoxBatchInput.SelectedIndex > -1 Then
            Dim bdcdata As BDC_data = Nothing
            Dim s As String = ListBoxBatchInput.Text

            ' The object is found again by matching its ToString with the list box text, and the
            ' first table entry with that text is taken.
            For Each item As DictionaryEntry In batchInputs
                Dim BDC As BDC_data = item.Key
                If BDC.ToString = s Then
                    bdcdata = BDC
                    Exit For
                End If
            Next

            If Not IsNothing(bdcdata) Then
                Dim pathToBDC As String = batchInputs.Item(bdcdata)
                ' Reloading after the delete keeps the list, the table and the association list in
                ' step with the folder.
                If IO.File.Exists(pathToBDC) Then
                    IO.File.Delete(pathToBDC)
                    LoadBatchInputs()
                End If
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
