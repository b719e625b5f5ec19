<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Для переопределения Dispose, чтобы очистить список компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ofdText As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tbText As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents sfdText As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnLoadRunString As System.Windows.Forms.Button
    Friend WithEvents cbUpper As System.Windows.Forms.CheckBox
    Friend WithEvents cmbSpeed As System.Windows.Forms.ComboBox

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ofdText = New System.Windows.Forms.OpenFileDialog()
        Me.tbText = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.sfdText = New System.Windows.Forms.SaveFileDialog()
        Me.btnLoadRunString = New System.Windows.Forms.Button()
        Me.cbUpper = New System.Windows.Forms.CheckBox()
        Me.cmbSpeed = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(145, 220)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(43, 20)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Open"
        '
        'tbText
        '
        Me.tbText.Location = New System.Drawing.Point(4, 4)
        Me.tbText.Multiline = True
        Me.tbText.Name = "tbText"
        Me.tbText.Size = New System.Drawing.Size(233, 210)
        Me.tbText.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(194, 220)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(43, 20)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Save"
        '
        'btnLoadRunString
        '
        Me.btnLoadRunString.Location = New System.Drawing.Point(145, 245)
        Me.btnLoadRunString.Name = "btnLoadRunString"
        Me.btnLoadRunString.Size = New System.Drawing.Size(92, 20)
        Me.btnLoadRunString.TabIndex = 3
        Me.btnLoadRunString.Text = "Run string"
        '
        'cbUpper
        '
        Me.cbUpper.Checked = True
        Me.cbUpper.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUpper.Location = New System.Drawing.Point(14, 220)
        Me.cbUpper.Name = "cbUpper"
        Me.cbUpper.Size = New System.Drawing.Size(100, 20)
        Me.cbUpper.TabIndex = 4
        Me.cbUpper.Text = "Upper"
        '
        'cmbSpeed
        '
        Me.cmbSpeed.Items.Add("1")
        Me.cmbSpeed.Items.Add("2")
        Me.cmbSpeed.Items.Add("3")
        Me.cmbSpeed.Items.Add("4")
        Me.cmbSpeed.Items.Add("5")
        Me.cmbSpeed.Items.Add("6")
        Me.cmbSpeed.Location = New System.Drawing.Point(14, 245)
        Me.cmbSpeed.Name = "cmbSpeed"
        Me.cmbSpeed.Size = New System.Drawing.Size(100, 22)
        Me.cmbSpeed.TabIndex = 5
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.cmbSpeed)
        Me.Controls.Add(Me.cbUpper)
        Me.Controls.Add(Me.btnLoadRunString)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.tbText)
        Me.Controls.Add(Me.Button1)
        Me.Menu = Me.mainMenu1
        Me.Name = "Form1"
        Me.Text = "Loader runstring"
        Me.ResumeLayout(False)

    End Sub

End Class
