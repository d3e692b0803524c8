''' <summary>
''' Shows the entries of the "CognexScanner" event log as message and time written, either all
''' entries or only those of one service. The constructor keeps the optional ServiceInformation as
''' the filter and sets the label. Load fixes the form size, registers the event source for that log
''' if it is missing, and fills the list. Button1 refills the list on demand. LoadLog looks up the
''' log by display name among all logs on the machine, adds the matching entries, and then disposes
''' every EventLog object that GetEventLogs returned.
''' </summary>
Public Class FormLog
    Dim sSource As String = "Cognex Scanner Service"
    Dim sLog As String = "CognexScanner"
    Dim sEvent As String = "Service Events"
    Dim _information As ServiceInformation = Nothing

    Public Sub New(Optional pServiceInformation As ServiceInformation = Nothing)
        MyBase.New()
        InitializeComponent()

        If Not IsNothing(pServiceInformation) Then
            _information = pServiceInformation
            Label1.Text = "Filter: " + pServiceInformation.ServiceAlias
        Else
            Label1.Text = "All entries"
        End If

    End Sub

    Private Sub FormLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting Size raises Resize when the size actually changes, which sizes the list and its
        ' columns before the first fill.
        Size = New System.Drawing.Size(400, 400)

        If Not EventLog.SourceExists(sSource) Then
            EventLog.CreateEventSource(sSource, sLog)
        End If

        LoadLog()
    End Sub

    Private Sub FormLog_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Each of the two columns gets half the list width minus 2. For example, a 400-pixel form
        ' gives a 360-pixel list and 178-pixel columns.
        ListView1.Size = New System.Drawing.Size(Size.Width - 40, Size.Height - 60 - 24)
        ListView1.Columns(0).Width = CInt(ListView1.Width / 2 - 2)
        ListView1.Columns(1).Width = CInt(ListView1.Width / 2 - 2)
    End Sub

    Public Sub LoadLog()
        ListView1.Items.Clear()
        Dim elogs() As EventLog = EventLog.GetEventLogs()
        Dim destLog As EventLog = Nothing
        For i = 0 To elogs.Count - 1
            If elogs(i).LogDisplayName = sLog Then
                destLog = elogs(i)
                Exit For
            End If
        Next

        ' If no log has the display name sLog, the list is left empty.
        If Not IsNothing(destLog) Then
            For i = 0 To destLog.Entries.Count - 1
                If IsNothing(_information) Then
                    ListView1.Items.Add(destLog.Entries(i).Message).SubItems.Add(destLog.Entries(i).TimeWritten.ToString("dd.MM.yyyy HH:mm:ss"))
                Else
                    ' Prefix match ignores case; after the name prefix is cut, Substring(1) drops the
                    ' one character that followed it, e.g. "Svc1:started" becomes "started".
                    If destLog.Entries(i).Message.ToUpper.StartsWith(_information.ServiceName.ToUpper) Then
                        Dim sTemp As String = destLog.Entries(i).Message
                        sTemp = sTemp.Substring(_information.ServiceName.Length)
                        sTemp = sTemp.Substring(1)
                        ListView1.Items.Add(sTemp).SubItems.Add(destLog.Entries(i).TimeWritten.ToString("dd.MM.yyyy HH:mm:ss"))
                    End If
                End If
            Next
        End If
        For Each elog In elogs
            elog.Dispose()
        Next

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        LoadLog()
    End Sub
End Class
