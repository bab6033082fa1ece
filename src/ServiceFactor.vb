' Shows a dialog that picks an application factor from a table, using the shock class set by four
' option buttons and the driving-machine index from a combo box, and puts the result in a text box
' the user may also edit. A typed value replaces the stored factor only if it lies between 1 and
' 4, both when the box loses focus and again on OK; otherwise the stored factor is written back
' into the box. The caller sets ApplicationFactor and the help file names, then reads
' ApplicationFactor after OK, which closes and disposes the form. On load, every button and text
' box, including those inside containers, gets a uniform style.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.String


Friend Class ServiceFactor
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Stays 0 until an option button is clicked, so combo changes made before that use the first
    ''' table row.
    ''' </summary>
    Private cShockClass As Short
    Private cChmHelpFileName As String
    Private cHtmlTopicFileName As String
    ''' <summary>
    ''' Backing value read by the caller; it is 0 unless the caller sets it, and only validated
    ''' values from 1 to 4 replace it afterwards.
    ''' </summary>
    Private cApplicationFactor As Double
    Public Property ChmHelpFileName() As String
        Get
            ChmHelpFileName = cChmHelpFileName
        End Get
        Set(ByVal Value As String)
            cChmHelpFileName = Value
        End Set
    End Property
    Public Property HtmlTopicFileName() As String
        Get
            HtmlTopicFileName = cHtmlTopicFileName
        End Get
        Set(ByVal Value As String)
            cHtmlTopicFileName = Value
        End Set
    End Property
    Public Property ApplicationFactor() As Double
        Get
            ApplicationFactor = cApplicationFactor
        End Get
        Set(ByVal Value As Double)
            cApplicationFactor = Value
        End Set
    End Property

    Private Sub ShowHtmlHelp(ByVal ChmHelpFileName As String, ByVal HtmlTopicFileName As String)
        ' Any exception raised here is caught and ignored by btnHelp_Click, so a missing help file
        ' fails silently.
        SEERHelp.ShowHtmlHelp(Me, ChmHelpFileName, HtmlTopicFileName)
    End Sub 'ShowHtmlHelp(ChmHelpFileName, HtmlTopicFileName)

    ''' <summary>
    ''' Bound to Click, and only a checked button updates the shock class; sender is late-bound, so Checked and
    ''' Name resolve at run time.
    ''' </summary>
    Private Sub optionDrivenMachine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionDrivenMachine_2.Click, optionDrivenMachine_1.Click, optionDrivenMachine_0.Click, optionDrivenMachine_3.Click
        If sender.Checked Then

            Select Case sender.name
                Case optionDrivenMachine_0.Name
                    cShockClass = 0
                Case optionDrivenMachine_1.Name
                    cShockClass = 1
                Case optionDrivenMachine_2.Name
                    cShockClass = 2
                Case optionDrivenMachine_3.Name
                    cShockClass = 3
            End Select

            ' Recomputes at once so the box matches the new class with the combo index already
            ' selected.
            SelectValue()
        End If
    End Sub

    Private Sub comboDrivingMachine_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboDrivingMachine.SelectedIndexChanged
        ' Uses whichever shock class was last chosen, so class and index can be changed in either
        ' order.
        SelectValue()
    End Sub

    ''' <summary>
    ''' Rows are the shock class, columns the driving-machine index. Each step right adds 0.25,
    ''' and light, moderate and heavy shocks add 0.1, 0.25 and 0.5 to the uniform row, so class 2 with
    ''' index 3 gives 1.25 + 0.75 = 2. An index outside 0 to 3 leaves the text unchanged.
    ''' </summary>
    Private Sub SelectValue()

        Select Case cShockClass
            Case 0
                If comboDrivingMachine.SelectedIndex = 0 Then txtApplicationFactor.Text = 1
                If comboDrivingMachine.SelectedIndex = 1 Then txtApplicationFactor.Text = 1.25
                If comboDrivingMachine.SelectedIndex = 2 Then txtApplicationFactor.Text = 1.5
                If comboDrivingMachine.SelectedIndex = 3 Then txtApplicationFactor.Text = 1.75
            Case 1
                If comboDrivingMachine.SelectedIndex = 0 Then txtApplicationFactor.Text = 1.1
                If comboDrivingMachine.SelectedIndex = 1 Then txtApplicationFactor.Text = 1.35
                If comboDrivingMachine.SelectedIndex = 2 Then txtApplicationFactor.Text = 1.6
                If comboDrivingMachine.SelectedIndex = 3 Then txtApplicationFactor.Text = 1.85
            Case 2
                If comboDrivingMachine.SelectedIndex = 0 Then txtApplicationFactor.Text = 1.25
                If comboDrivingMachine.SelectedIndex = 1 Then txtApplicationFactor.Text = 1.5
                If comboDrivingMachine.SelectedIndex = 2 Then txtApplicationFactor.Text = 1.75
                If comboDrivingMachine.SelectedIndex = 3 Then txtApplicationFactor.Text = 2
            Case 3
                If comboDrivingMachine.SelectedIndex = 0 Then txtApplicationFactor.Text = 1.5
                If comboDrivingMachine.SelectedIndex = 1 Then txtApplicationFactor.Text = 1.75
                If comboDrivingMachine.SelectedIndex = 2 Then txtApplicationFactor.Text = 2
                If comboDrivingMachine.SelectedIndex = 3 Then txtApplicationFactor.Text = 2.25
        End Select
    End Sub
    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' Errors do not stop the handler, so the dialog still closes with OK; if the parse step
        ' fails, tempValue keeps its default 0, fails the range test, and the previous factor
        ' stays.
        On Error Resume Next
        Dim tempValue As Double

        Dim objRegionalSettings As New SEERReginalSetttingsClass(mPassword)

        ' The current factor is passed along with the text, and the returned value becomes a
        ' Double by late-bound conversion under Option Strict Off.
        tempValue = objRegionalSettings.FormatNumber(objRegionalSettings.Get_ValidLocalValue(ApplicationFactor, txtApplicationFactor.Text, ""), "")
        ' Both bounds are inclusive: 4 is accepted, while 4.01 or 0.9 leaves the previous factor
        ' in place.
        If tempValue >= 1 And tempValue <= 4 Then
            ApplicationFactor = tempValue
        End If

        ' Shows the value the caller will actually read, whether it is new or the previous one.
        txtApplicationFactor.Text = ApplicationFactor

        objRegionalSettings = Nothing

        ' DialogResult is set before Close so the caller sees OK, and Dispose follows, so the
        ' caller reads ApplicationFactor from a disposed instance.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click

        Try
            ShowHtmlHelp(ChmHelpFileName, HtmlTopicFileName)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub txtApplicationFactor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtApplicationFactor.LostFocus
        ' Val reads only a leading number, so "abc" gives 0, which is rejected, and the previous
        ' factor returns to the box.
        If Val(txtApplicationFactor.Text) >= 1 And Val(txtApplicationFactor.Text) <= 4 Then
            cApplicationFactor = Val(txtApplicationFactor.Text)
        End If
        ' Runs whether or not the value was accepted, which keeps the box and the field in step.
        txtApplicationFactor.Text = cApplicationFactor
    End Sub

    Public Sub SetBackColorForAllTextBoxes(ByVal parent As Control)
        ' Converting to ARGB and back gives a plain color with the same value, not the named
        ' system color.
        Dim c As Color = SystemColors.Window
        Dim argb As Integer = c.ToArgb  ' retrieve color as an Integer

        For Each ctrl As Control In parent.Controls
            If TypeOf ctrl Is TextBox Then
                CType(ctrl, TextBox).BackColor = Color.FromArgb(argb)
            End If
            ' Recursion reaches text boxes nested in panels or group boxes, not just the form's
            ' direct children.
            If ctrl.HasChildren Then
                SetBackColorForAllTextBoxes(ctrl)
            End If
        Next
    End Sub
    Public Sub SetFlatStyleForAllButtons(ByVal parent As Control)

        For Each ctrl As Control In parent.Controls
            If TypeOf ctrl Is Button Then
                CType(ctrl, Button).FlatStyle = FlatStyle.System
            End If
            If ctrl.HasChildren Then
                SetFlatStyleForAllButtons(ctrl)
            End If
        Next
    End Sub

    Private Sub ServiceFactor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetFlatStyleForAllButtons(Me)
        SetBackColorForAllTextBoxes(Me)
    End Sub
End Class
