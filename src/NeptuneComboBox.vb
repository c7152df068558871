''' <summary>
''' 選択の確定を取り消せるコンボボックス
''' </summary>
''' <remarks>
''' A SelectionChangeCommitted handler reads CancelSelectedIndex to get the choice that was in
''' place before the user's change, and calls CancelSelectionChangeCommitted to go back to it.
''' </remarks>
Public Class NeptuneComboBox
    Inherits ComboBox

    ''' <summary>現在の選択インデックス（前回の変更後の値）</summary>
    Private _currentIndex As Integer = -1

    ''' <summary>変更前の選択インデックス</summary>
    Private _cancelSelectedIndex As Integer = -1

    ''' <summary>
    ''' 選択確定前のインデックス
    ''' </summary>
    ''' <returns>SelectionChangeCommitted の中では、ユーザーが選び直す前のインデックス</returns>
    Public ReadOnly Property CancelSelectedIndex() As Integer
        Get
            Return _cancelSelectedIndex
        End Get
    End Property

    ''' <summary>
    ''' 選択の確定を取り消し、変更前の選択に戻します。
    ''' </summary>
    ''' <remarks>Setting SelectedIndex from code does not raise SelectionChangeCommitted again.</remarks>
    Public Sub CancelSelectionChangeCommitted()
        Me.SelectedIndex = _cancelSelectedIndex
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        ' The choice shown when the list opens is the one a pick from it returns to, also when the
        ' same item is picked again (no SelectedIndexChanged) after a change from code.
        _currentIndex = Me.SelectedIndex
        _cancelSelectedIndex = _currentIndex
        MyBase.OnDropDown(e)
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        RememberIndex()
        MyBase.OnSelectedIndexChanged(e)
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As System.EventArgs)
        ' The commit may come before or after SelectedIndexChanged; either way the index before
        ' the change is held in _cancelSelectedIndex while the handlers run.
        RememberIndex()
        MyBase.OnSelectionChangeCommitted(e)
        ' Once the handlers are done (accepted or cancelled), the choice now shown is the one a
        ' later commit returns to, also when the items were rebuilt inside a handler.
        _currentIndex = Me.SelectedIndex
        _cancelSelectedIndex = _currentIndex
    End Sub

    ''' <summary>選択インデックスが変わっていれば、変更前の値を保持します。</summary>
    Private Sub RememberIndex()
        If Me.SelectedIndex <> _currentIndex Then
            _cancelSelectedIndex = _currentIndex
            _currentIndex = Me.SelectedIndex
        End If
    End Sub

End Class
