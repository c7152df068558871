Imports System.Windows.Forms

''' <summary>
''' Answers the modal dialogs a job opens, in turn, as a user would: the next answer goes into the
''' dialog's text boxes (file name, password), then its OK button is clicked; a dialog left without
''' an answer is closed (Cancel).
''' </summary>
Friend Module Dialogs

    Friend Sub Answer(ByVal job As Action, ByVal ParamArray answers() As String)
        Dim left As New Queue(Of String)(answers)
        ' A dialog whose OK is being clicked (it may open a message box) is not answered again.
        Dim answering As New List(Of Form)
        Dim handler As EventHandler =
            Sub(sender, e)
                Dim dialog As Form = Application.OpenForms.OfType(Of Form)().LastOrDefault(Function(x) x.Modal)
                If IsNothing(dialog) OrElse answering.Contains(dialog) Then Return
                answering.Add(dialog)
                If left.Count = 0 Then
                    dialog.Close()
                Else
                    Dim text As String = left.Dequeue()
                    For Each box As Control In dialog.Controls
                        If TypeOf box Is TextBox OrElse (TypeOf box Is ComboBox AndAlso DirectCast(box, ComboBox).DropDownStyle = ComboBoxStyle.DropDown) Then box.Text = text
                    Next
                    dialog.AcceptButton.PerformClick()
                End If
                answering.Remove(dialog)
            End Sub
        AddHandler Application.Idle, handler
        Try
            job()
        Finally
            RemoveHandler Application.Idle, handler
        End Try
    End Sub

End Module
