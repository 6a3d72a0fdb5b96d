Imports System.IO.Ports

''' <summary>
''' The chosen port is returned in state_selectedport, which is set only when Connect is accepted.
''' </summary>
Public Class formConnect

    ' Setup form with the existing default port.  If the existing default port is
    ' unavailable, the first port on the list will be used.
    Sub New(ByVal defaultport As String)
        InitializeComponent()
        state_defaultport = defaultport
    End Sub

    ' State machine for remembering what the default port will
    ' be when the selected port is not available on startup. This is
    ' what 'defaultport' was overwritten by.
    Dim state_defaultport As String

    ' State machine for what the selected port is.
    Public state_selectedport As String


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Ensure that the user selected a valid option before closing.  If not,
        ' don't close so they can make another attempt.
        If SerialPort.GetPortNames.Contains(field_ports.SelectedItem) Then
            ' Port names are read again at click time, so a port removed while the dialog was open
            ' is rejected here and the dialog stays open.
            state_selectedport = field_ports.SelectedItem
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("Please select a valid COM port or click 'Cancel' to abort")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub formConnect_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Items must be filled before any radio is checked, because checking one selects its port
        ' in the combo box by name.
        formPopulate()
        formUpdateControls()
    End Sub

    Private Sub formPopulate()
        ' Populate control with available ports.
        Dim tmpstr As String
        For Each tmpstr In SerialPort.GetPortNames
            field_ports.Items.Add(tmpstr)
        Next

        ' Check to see if our default port is avaliable.  If not, use the first port
        ' available.
        If Not field_ports.Items.Contains(state_defaultport) AndAlso field_ports.Items.Count > 0 Then
            ' The saved port is replaced only when at least one port exists; with none, the saved
            ' name is kept.
            state_defaultport = SerialPort.GetPortNames.ElementAt(0)
        End If

        ' Popuate items based on state
        radioCOM1.Enabled = field_ports.Items.Contains("COM1")
        radioCOM2.Enabled = field_ports.Items.Contains("COM2")
        radioCOM3.Enabled = field_ports.Items.Contains("COM3")
        radioCOM4.Enabled = field_ports.Items.Contains("COM4")

        If state_defaultport = "COM1" Then
            radioCOM1.Checked = True
        ElseIf state_defaultport = "COM2" Then
            radioCOM2.Checked = True
        ElseIf state_defaultport = "COM3" Then
            radioCOM3.Checked = True
        ElseIf state_defaultport = "COM4" Then
            radioCOM4.Checked = True
        Else
            radioOther.Checked = True
            ' For ports beyond COM4 the combo box itself holds the choice, and formUpdateControls
            ' leaves it unchanged.
            field_ports.SelectedItem = state_defaultport
        End If

    End Sub

    Private Sub formUpdateControls()
        ' State that controls how the form is displayed.
        field_ports.Enabled = radioOther.Checked
        If radioCOM1.Checked Then
            field_ports.SelectedItem = "COM1"
        End If
        If radioCOM2.Checked Then
            field_ports.SelectedItem = "COM2"
        End If
        If radioCOM3.Checked Then
            field_ports.SelectedItem = "COM3"
        End If
        If radioCOM4.Checked Then
            field_ports.SelectedItem = "COM4"
        End If
    End Sub


    Private Sub radioOther_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioOther.CheckedChanged
        formUpdateControls()
    End Sub

    Private Sub radioCOM1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioCOM1.CheckedChanged
        formUpdateControls()
    End Sub

    Private Sub radioCOM2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioCOM2.CheckedChanged
        formUpdateControls()
    End Sub

    Private Sub radioCOM3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioCOM3.CheckedChanged
        formUpdateControls()
    End Sub

    Private Sub radioCOM4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioCOM4.CheckedChanged
        formUpdateControls()
    End Sub
End Class
