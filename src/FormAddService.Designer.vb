<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAddService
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAddService))
        Me.LabelServiceAlias = New System.Windows.Forms.Label()
        Me.TextBoxServiceAlias = New System.Windows.Forms.TextBox()
        Me.LabelLogLevel = New System.Windows.Forms.Label()
        Me.ComboBoxLogLevel = New System.Windows.Forms.ComboBox()
        Me.ListBoxScanner = New System.Windows.Forms.ListBox()
        Me.LabelScanner = New System.Windows.Forms.Label()
        Me.ButtonAdd = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LabelSAPAccess = New System.Windows.Forms.Label()
        Me.ComboBoxSAPAccess = New System.Windows.Forms.ComboBox()
        Me.ButtonBatchInput = New System.Windows.Forms.Button()
        Me.TextBoxWebservice = New System.Windows.Forms.TextBox()
        Me.LabelWebService = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.LabelInternalName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelServiceAlias
        '
        Me.LabelServiceAlias.AutoSize = True
        Me.LabelServiceAlias.Location = New System.Drawing.Point(9, 9)
        Me.LabelServiceAlias.Name = "LabelServiceAlias"
        Me.LabelServiceAlias.Size = New System.Drawing.Size(103, 13)
        Me.LabelServiceAlias.TabIndex = 0
        Me.LabelServiceAlias.Text = "Servicename (Alias):"
        '
        'TextBoxServiceAlias
        '
        Me.TextBoxServiceAlias.Location = New System.Drawing.Point(12, 25)
        Me.TextBoxServiceAlias.Name = "TextBoxServiceAlias"
        Me.TextBoxServiceAlias.Size = New System.Drawing.Size(175, 20)
        Me.TextBoxServiceAlias.TabIndex = 1
        '
        'LabelLogLevel
        '
        Me.LabelLogLevel.AutoSize = True
        Me.LabelLogLevel.Location = New System.Drawing.Point(9, 65)
        Me.LabelLogLevel.Name = "LabelLogLevel"
        Me.LabelLogLevel.Size = New System.Drawing.Size(50, 13)
        Me.LabelLogLevel.TabIndex = 2
        Me.LabelLogLevel.Text = "Loglevel:"
        '
        'ComboBoxLogLevel
        '
        Me.ComboBoxLogLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLogLevel.FormattingEnabled = True
        Me.ComboBoxLogLevel.Items.AddRange(New Object() {"None", "Error", "Warning", "Information", "All"})
        Me.ComboBoxLogLevel.Location = New System.Drawing.Point(76, 62)
        Me.ComboBoxLogLevel.Name = "ComboBoxLogLevel"
        Me.ComboBoxLogLevel.Size = New System.Drawing.Size(111, 21)
        Me.ComboBoxLogLevel.TabIndex = 3
        '
        'ListBoxScanner
        '
        Me.ListBoxScanner.FormattingEnabled = True
        Me.ListBoxScanner.Location = New System.Drawing.Point(193, 25)
        Me.ListBoxScanner.Name = "ListBoxScanner"
        Me.ListBoxScanner.Size = New System.Drawing.Size(163, 82)
        Me.ListBoxScanner.TabIndex = 4
        '
        'LabelScanner
        '
        Me.LabelScanner.AutoSize = True
        Me.LabelScanner.Location = New System.Drawing.Point(190, 9)
        Me.LabelScanner.Name = "LabelScanner"
        Me.LabelScanner.Size = New System.Drawing.Size(50, 13)
        Me.LabelScanner.TabIndex = 5
        Me.LabelScanner.Text = "Scanner:"
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Location = New System.Drawing.Point(88, 165)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAdd.TabIndex = 6
        Me.ButtonAdd.Text = "Add"
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(12, 165)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(264, 165)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(92, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Add Scanner"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(169, 165)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(92, 23)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Delete Scanner"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LabelSAPAccess
        '
        Me.LabelSAPAccess.AutoSize = True
        Me.LabelSAPAccess.Location = New System.Drawing.Point(9, 89)
        Me.LabelSAPAccess.Name = "LabelSAPAccess"
        Me.LabelSAPAccess.Size = New System.Drawing.Size(69, 13)
        Me.LabelSAPAccess.TabIndex = 10
        Me.LabelSAPAccess.Text = "SAP Access:"
        '
        'ComboBoxSAPAccess
        '
        Me.ComboBoxSAPAccess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSAPAccess.Enabled = False
        Me.ComboBoxSAPAccess.FormattingEnabled = True
        Me.ComboBoxSAPAccess.Items.AddRange(New Object() {"Batch Input (RFC Call)", "Webservice"})
        Me.ComboBoxSAPAccess.Location = New System.Drawing.Point(76, 86)
        Me.ComboBoxSAPAccess.Name = "ComboBoxSAPAccess"
        Me.ComboBoxSAPAccess.Size = New System.Drawing.Size(111, 21)
        Me.ComboBoxSAPAccess.TabIndex = 11
        '
        'ButtonBatchInput
        '
        Me.ButtonBatchInput.Location = New System.Drawing.Point(12, 111)
        Me.ButtonBatchInput.Name = "ButtonBatchInput"
        Me.ButtonBatchInput.Size = New System.Drawing.Size(151, 23)
        Me.ButtonBatchInput.TabIndex = 12
        Me.ButtonBatchInput.Text = "Configurate Batch Input"
        Me.ButtonBatchInput.UseVisualStyleBackColor = True
        Me.ButtonBatchInput.Visible = False
        '
        'TextBoxWebservice
        '
        Me.TextBoxWebservice.Location = New System.Drawing.Point(85, 113)
        Me.TextBoxWebservice.Name = "TextBoxWebservice"
        Me.TextBoxWebservice.Size = New System.Drawing.Size(271, 20)
        Me.TextBoxWebservice.TabIndex = 14
        Me.TextBoxWebservice.Visible = False
        '
        'LabelWebService
        '
        Me.LabelWebService.AutoSize = True
        Me.LabelWebService.Location = New System.Drawing.Point(12, 116)
        Me.LabelWebService.Name = "LabelWebService"
        Me.LabelWebService.Size = New System.Drawing.Size(67, 13)
        Me.LabelWebService.TabIndex = 13
        Me.LabelWebService.Text = "Webservice:"
        Me.LabelWebService.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(169, 141)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Not Licenced"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(264, 136)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(92, 23)
        Me.Button3.TabIndex = 16
        Me.Button3.Text = "Activate"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'LabelInternalName
        '
        Me.LabelInternalName.AutoSize = True
        Me.LabelInternalName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInternalName.Location = New System.Drawing.Point(15, 45)
        Me.LabelInternalName.Name = "LabelInternalName"
        Me.LabelInternalName.Size = New System.Drawing.Size(72, 13)
        Me.LabelInternalName.TabIndex = 17
        Me.LabelInternalName.Text = "Internal Name"
        '
        'FormAddService
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(370, 200)
        Me.Controls.Add(Me.LabelInternalName)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxWebservice)
        Me.Controls.Add(Me.LabelWebService)
        Me.Controls.Add(Me.ButtonBatchInput)
        Me.Controls.Add(Me.ComboBoxSAPAccess)
        Me.Controls.Add(Me.LabelSAPAccess)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonAdd)
        Me.Controls.Add(Me.LabelScanner)
        Me.Controls.Add(Me.ListBoxScanner)
        Me.Controls.Add(Me.ComboBoxLogLevel)
        Me.Controls.Add(Me.LabelLogLevel)
        Me.Controls.Add(Me.TextBoxServiceAlias)
        Me.Controls.Add(Me.LabelServiceAlias)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAddService"
        Me.Text = "Edit Service"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelServiceAlias As System.Windows.Forms.Label
    Friend WithEvents TextBoxServiceAlias As System.Windows.Forms.TextBox
    Friend WithEvents LabelLogLevel As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLogLevel As System.Windows.Forms.ComboBox
    Friend WithEvents ListBoxScanner As System.Windows.Forms.ListBox
    Friend WithEvents LabelScanner As System.Windows.Forms.Label
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LabelSAPAccess As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSAPAccess As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonBatchInput As System.Windows.Forms.Button
    Friend WithEvents TextBoxWebservice As System.Windows.Forms.TextBox
    Friend WithEvents LabelWebService As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents LabelInternalName As System.Windows.Forms.Label
End Class
