Imports System.Windows.Forms

Public Class ControlsTests

    ''' <summary>Lets the test commit a choice as the user does with the list.</summary>
    Private Class UserComboBox
        Inherits NeptuneComboBox

        Public Sub UserSelects(ByVal index As Integer)
            Me.SelectedIndex = index
            OnSelectionChangeCommitted(EventArgs.Empty)
        End Sub

        Public Sub UserPicksFromTheList(ByVal index As Integer)
            OnDropDown(EventArgs.Empty)
            UserSelects(index)
        End Sub
    End Class

    <Fact>
    Public Sub NeptuneComboBoxReturnsToThePreviousChoiceWhenAChangeIsCancelled()
        Using combo As New UserComboBox()
            combo.Items.AddRange(New Object() {"A", "B", "C"})
            combo.SelectedIndex = 0

            Dim cancel As Boolean = False
            Dim seenBefore As New List(Of Integer)
            AddHandler combo.SelectionChangeCommitted,
                Sub(sender As Object, e As EventArgs)
                    seenBefore.Add(combo.CancelSelectedIndex)
                    If cancel Then combo.CancelSelectionChangeCommitted()
                End Sub

            ' An accepted change stays, and becomes the choice a later cancel returns to.
            combo.UserSelects(1)
            Assert.Equal(1, combo.SelectedIndex)

            cancel = True
            combo.UserSelects(2)
            Assert.Equal(1, combo.SelectedIndex)

            ' A second cancelled change still returns to the last accepted choice.
            combo.UserSelects(0)
            Assert.Equal(1, combo.SelectedIndex)

            Assert.Equal(New Integer() {0, 1, 1}, seenBefore.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub NeptuneComboBoxPickingTheShownChoiceAgainReturnsToIt()
        ' The system data form sets PARA_VER from code, then the user picks the same item in the list.
        Using combo As New UserComboBox()
            combo.Items.AddRange(New Object() {"A", "B"})
            combo.SelectedIndex = 0
            Dim seenBefore As Integer = -2
            AddHandler combo.SelectionChangeCommitted, Sub(sender As Object, e As EventArgs) seenBefore = combo.CancelSelectedIndex
            combo.UserPicksFromTheList(0)
            Assert.Equal(0, seenBefore)
        End Using
    End Sub

End Class
