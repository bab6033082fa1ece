Imports System.Globalization
Imports System.Threading

''' <summary>The service factor dialog, filled as its caller fills it.</summary>
Public Class ServiceFactorTests

    ''' <summary>
    ''' The dialog is filled the way Program.vb fills it, with a starting factor of 1.25, which the
    ''' OK tests expect to stay when the input is refused.
    ''' </summary>
    Private Shared Function FilledDialog() As ServiceFactor
        Dim dialog As New ServiceFactor
        dialog.comboDrivingMachine.Items.AddRange({"Uniform", "Light shocks", "Moderate shocks", "Heavy shocks"})
        dialog.lblApplicationFactor.Text = "Application factor"
        dialog.btnOK.Text = "OK"
        dialog.btnHelp.Text = "Help"
        dialog.ApplicationFactor = 1.25
        dialog.ChmHelpFileName = "/opt/help/seer.chm"
        dialog.HtmlTopicFileName = "service_factor.htm"
        Return dialog
    End Function

    <Fact>
    Public Sub ChosenMachinesGiveTheFactor()
        Dim dialog = FilledDialog()
        Dim shown As String = Nothing
        ' The answer runs from the timer tick while ShowDialog blocks, and it drives the dialog's
        ' own controls directly.
        Using answer As New ModalForms(
            Sub(f)
                ' Choosing index 3 (Heavy shocks) with driven-machine option 2 puts 2 in the box
                ' before OK is clicked.
                dialog.comboDrivingMachine.SelectedIndex = 3
                dialog.optionDrivenMachine_2.PerformClick()
                shown = dialog.txtApplicationFactor.Text
                dialog.btnOK.PerformClick()
            End Sub)
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
        End Using
        Assert.Equal("2", shown)
        Assert.Equal(2.0, dialog.ApplicationFactor)
    End Sub

    ''' <summary>
    ''' Puts Text into the shown dialog's box and clicks OK, which has the focus as after a click
    ''' with the mouse; gives the factor stored.
    ''' </summary>
    Private Shared Function FactorAfterOk(ByVal Text As String) As Double
        Dim dialog = FilledDialog()
        dialog.Show()
        ' The focus goes to OK before the text is set, so the box never loses focus; only OK's
        ' handler reads the text, not the box's leave handler.
        dialog.btnOK.Focus()
        dialog.txtApplicationFactor.Text = Text
        dialog.btnOK.PerformClick()
        Assert.Equal(DialogResult.OK, dialog.DialogResult)
        Return dialog.ApplicationFactor
    End Function

    <Fact>
    Public Sub OkKeepsOnlyAFactorFromOneToFour()
        Dim culture = Thread.CurrentThread.CurrentCulture
        Try
            ' Under de-DE the comma is the decimal separator, so OK reads "1,5" as 1.5.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Assert.Equal(1.5, FactorAfterOk("1,5"))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' 9 is above 4 and "abc" is not a number: both keep 1.25, and FactorAfterOk still sees
        ' DialogResult.OK.
        Assert.Equal(1.25, FactorAfterOk("9"))
        Assert.Equal(1.25, FactorAfterOk("abc"))
    End Sub

    <Fact>
    Public Sub LeavingTheBoxReadsItWithVal()
        Dim dialog = FilledDialog()
        dialog.Show()
        ' Moving the focus from the box to the combo runs the box's leave handler once DoEvents
        ' has handled the focus messages.
        dialog.txtApplicationFactor.Focus()
        dialog.txtApplicationFactor.Text = "1,5"
        dialog.comboDrivingMachine.Focus()
        Application.DoEvents()
        ' Val stops at the comma, so "1,5" becomes 1, in any culture, and the box is rewritten as
        ' "1".
        Assert.Equal(1.0, dialog.ApplicationFactor)
        Assert.Equal("1", dialog.txtApplicationFactor.Text)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub HelpOpensTheTopic()
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim viewer = Path.Combine(folder, "viewer")
        Dim record = Path.Combine(folder, "opened")
        ' The viewer script writes its arguments to a .part file and then renames it, so the wait
        ' loop never reads a half-written record.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & record & ".part"" && mv """ & record & ".part"" """ & record & """" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Dim dialog = FilledDialog()
        dialog.Show()
        dialog.btnHelp.PerformClick()
        Dim waited = Stopwatch.StartNew()
        ' The viewer runs as its own process, so the test polls for the record for up to ten
        ' seconds.
        While Not File.Exists(record) AndAlso waited.ElapsedMilliseconds < 10000
            Thread.Sleep(50)
        End While
        ' The viewer receives the help file path and the topic joined by "::/".
        Assert.Equal("/opt/help/seer.chm::/service_factor.htm", File.ReadAllText(record).Trim())
        dialog.Close()
    End Sub

End Class
