<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectConversion
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectConversion))
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnRegex = New System.Windows.Forms.Button()
        Me.btnRegExN = New System.Windows.Forms.Button()
        Me.txtRegExN = New System.Windows.Forms.TextBox()
        Me.txtRegEx = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDate = New System.Windows.Forms.Button()
        Me.btnTime = New System.Windows.Forms.Button()
        Me.btnMTIME = New System.Windows.Forms.Button()
        Me.btnSDATE = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(26, 26)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(245, 30)
        Me.btnCopy.TabIndex = 0
        Me.btnCopy.Text = "Copy value without conversion"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnRegex
        '
        Me.btnRegex.Location = New System.Drawing.Point(26, 136)
        Me.btnRegex.Name = "btnRegex"
        Me.btnRegex.Size = New System.Drawing.Size(245, 30)
        Me.btnRegex.TabIndex = 1
        Me.btnRegex.Text = "Convert value using RegEx 1st match"
        Me.btnRegex.UseVisualStyleBackColor = True
        '
        'btnRegExN
        '
        Me.btnRegExN.Location = New System.Drawing.Point(26, 182)
        Me.btnRegExN.Name = "btnRegExN"
        Me.btnRegExN.Size = New System.Drawing.Size(245, 30)
        Me.btnRegExN.TabIndex = 2
        Me.btnRegExN.Text = "Convert value using RegEx , select match"
        Me.btnRegExN.UseVisualStyleBackColor = True
        '
        'txtRegExN
        '
        Me.txtRegExN.Location = New System.Drawing.Point(291, 186)
        Me.txtRegExN.Name = "txtRegExN"
        Me.txtRegExN.Size = New System.Drawing.Size(42, 20)
        Me.txtRegExN.TabIndex = 3
        Me.txtRegExN.Text = "1"
        Me.txtRegExN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRegEx
        '
        Me.txtRegEx.Location = New System.Drawing.Point(26, 110)
        Me.txtRegEx.Name = "txtRegEx"
        Me.txtRegEx.Size = New System.Drawing.Size(519, 20)
        Me.txtRegEx.TabIndex = 4
        Me.txtRegEx.Text = "[0-9]{1,10}"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Using Regular Expression"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(339, 191)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Number of match, (1..n)"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(455, 223)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnDate
        '
        Me.btnDate.Location = New System.Drawing.Point(28, 252)
        Me.btnDate.Name = "btnDate"
        Me.btnDate.Size = New System.Drawing.Size(167, 30)
        Me.btnDate.TabIndex = 8
        Me.btnDate.Text = "Set Date {dd.MM.yyyy)"
        Me.btnDate.UseVisualStyleBackColor = True
        '
        'btnTime
        '
        Me.btnTime.Location = New System.Drawing.Point(28, 288)
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Size = New System.Drawing.Size(167, 30)
        Me.btnTime.TabIndex = 9
        Me.btnTime.Text = "Set Time (hh:mm:ss)"
        Me.btnTime.UseVisualStyleBackColor = True
        '
        'btnMTIME
        '
        Me.btnMTIME.Location = New System.Drawing.Point(215, 288)
        Me.btnMTIME.Name = "btnMTIME"
        Me.btnMTIME.Size = New System.Drawing.Size(167, 30)
        Me.btnMTIME.TabIndex = 11
        Me.btnMTIME.Text = "Set Time (hh:mm)"
        Me.btnMTIME.UseVisualStyleBackColor = True
        '
        'btnSDATE
        '
        Me.btnSDATE.Location = New System.Drawing.Point(215, 252)
        Me.btnSDATE.Name = "btnSDATE"
        Me.btnSDATE.Size = New System.Drawing.Size(167, 30)
        Me.btnSDATE.TabIndex = 10
        Me.btnSDATE.Text = "Set Date {yyyyMMdd)"
        Me.btnSDATE.UseVisualStyleBackColor = True
        '
        'frmSelectConversion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 362)
        Me.Controls.Add(Me.btnMTIME)
        Me.Controls.Add(Me.btnSDATE)
        Me.Controls.Add(Me.btnTime)
        Me.Controls.Add(Me.btnDate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRegEx)
        Me.Controls.Add(Me.txtRegExN)
        Me.Controls.Add(Me.btnRegExN)
        Me.Controls.Add(Me.btnRegex)
        Me.Controls.Add(Me.btnCopy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectConversion"
        Me.Text = "Conversion of value"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnRegex As System.Windows.Forms.Button
    Friend WithEvents btnRegExN As System.Windows.Forms.Button
    Friend WithEvents txtRegExN As System.Windows.Forms.TextBox
    Friend WithEvents txtRegEx As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDate As System.Windows.Forms.Button
    Friend WithEvents btnTime As System.Windows.Forms.Button
    Friend WithEvents btnMTIME As System.Windows.Forms.Button
    Friend WithEvents btnSDATE As System.Windows.Forms.Button
End Class
