<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formConnect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.field_ports = New System.Windows.Forms.ComboBox()
        Me.radioCOM1 = New System.Windows.Forms.RadioButton()
        Me.radioCOM2 = New System.Windows.Forms.RadioButton()
        Me.radioOther = New System.Windows.Forms.RadioButton()
        Me.radioCOM3 = New System.Windows.Forms.RadioButton()
        Me.radioCOM4 = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(101, 101)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Connect"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(227, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Specify COM port used for IR communications:"
        '
        'field_ports
        '
        Me.field_ports.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.field_ports.FormattingEnabled = True
        Me.field_ports.Location = New System.Drawing.Point(161, 44)
        Me.field_ports.Name = "field_ports"
        Me.field_ports.Size = New System.Drawing.Size(75, 21)
        Me.field_ports.TabIndex = 3
        '
        'radioCOM1
        '
        Me.radioCOM1.AutoSize = True
        Me.radioCOM1.Location = New System.Drawing.Point(15, 45)
        Me.radioCOM1.Name = "radioCOM1"
        Me.radioCOM1.Size = New System.Drawing.Size(55, 17)
        Me.radioCOM1.TabIndex = 4
        Me.radioCOM1.TabStop = True
        Me.radioCOM1.Text = "COM1"
        Me.radioCOM1.UseVisualStyleBackColor = True
        '
        'radioCOM2
        '
        Me.radioCOM2.AutoSize = True
        Me.radioCOM2.Location = New System.Drawing.Point(15, 68)
        Me.radioCOM2.Name = "radioCOM2"
        Me.radioCOM2.Size = New System.Drawing.Size(55, 17)
        Me.radioCOM2.TabIndex = 5
        Me.radioCOM2.TabStop = True
        Me.radioCOM2.Text = "COM2"
        Me.radioCOM2.UseVisualStyleBackColor = True
        '
        'radioOther
        '
        Me.radioOther.AutoSize = True
        Me.radioOther.Location = New System.Drawing.Point(104, 45)
        Me.radioOther.Name = "radioOther"
        Me.radioOther.Size = New System.Drawing.Size(51, 17)
        Me.radioOther.TabIndex = 6
        Me.radioOther.TabStop = True
        Me.radioOther.Text = "Other"
        Me.radioOther.UseVisualStyleBackColor = True
        '
        'radioCOM3
        '
        Me.radioCOM3.AutoSize = True
        Me.radioCOM3.Location = New System.Drawing.Point(15, 91)
        Me.radioCOM3.Name = "radioCOM3"
        Me.radioCOM3.Size = New System.Drawing.Size(55, 17)
        Me.radioCOM3.TabIndex = 7
        Me.radioCOM3.TabStop = True
        Me.radioCOM3.Text = "COM3"
        Me.radioCOM3.UseVisualStyleBackColor = True
        '
        'radioCOM4
        '
        Me.radioCOM4.AutoSize = True
        Me.radioCOM4.Location = New System.Drawing.Point(15, 114)
        Me.radioCOM4.Name = "radioCOM4"
        Me.radioCOM4.Size = New System.Drawing.Size(55, 17)
        Me.radioCOM4.TabIndex = 8
        Me.radioCOM4.TabStop = True
        Me.radioCOM4.Text = "COM4"
        Me.radioCOM4.UseVisualStyleBackColor = True
        '
        'formConnect
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(259, 142)
        Me.Controls.Add(Me.radioCOM4)
        Me.Controls.Add(Me.radioCOM3)
        Me.Controls.Add(Me.radioOther)
        Me.Controls.Add(Me.radioCOM2)
        Me.Controls.Add(Me.radioCOM1)
        Me.Controls.Add(Me.field_ports)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formConnect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Connect"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents field_ports As System.Windows.Forms.ComboBox
    Friend WithEvents radioCOM1 As System.Windows.Forms.RadioButton
    Friend WithEvents radioCOM2 As System.Windows.Forms.RadioButton
    Friend WithEvents radioOther As System.Windows.Forms.RadioButton
    Friend WithEvents radioCOM3 As System.Windows.Forms.RadioButton
    Friend WithEvents radioCOM4 As System.Windows.Forms.RadioButton

End Class
