''' <summary>
''' Answers the modal forms (message boxes, the Save As dialog, a dialog under test) that a call
''' opens: a Windows Forms timer, started on the test's thread before the call, hands each one to
''' the answer, which must close it, and keeps their captions.
''' </summary>
Friend Class ModalForms
    Implements IDisposable

    Private ReadOnly cTimer As New Timer With {.Interval = 100}
    Public ReadOnly Captions As New List(Of String)

    Public Sub New(ByVal Answer As Action(Of Form))
        AddHandler cTimer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.Modal AndAlso f.Visible Then
                        cTimer.Stop()
                        Captions.Add(f.Text)
                        Answer(f)
                        cTimer.Start()
                        Exit For
                    End If
                Next
            End Sub
        cTimer.Start()
    End Sub

    ''' <summary>Closes every modal form, as its close box does.</summary>
    Public Shared Function Closing() As ModalForms
        Return New ModalForms(Sub(f) f.Close())
    End Function

    ''' <summary>Types FileName into a Save As dialog and clicks its accept button.</summary>
    Public Shared Function SavingAs(ByVal FileName As String) As ModalForms
        Return New ModalForms(
            Sub(f)
                Dim box = f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                box.Text = FileName
                CType(f.AcceptButton, Button).PerformClick()
            End Sub)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        cTimer.Dispose()
    End Sub

End Class
