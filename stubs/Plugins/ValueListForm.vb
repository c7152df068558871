' Stand-in: the plain MDI child window the plug-in stand-ins open instead of the real editors and
' monitors. It lists keys and values and lets a value be changed.

''' <summary>
''' A list of key and value (a DataGridView) with an optional row of buttons. The value column can
''' be edited unless the form is read-only; each change raises ValueChanged.
''' </summary>
Friend Class ValueListForm
    Inherits Form

    Public Event ValueChanged(ByVal index As Integer, ByVal key As String, ByVal value As String)

    Private WithEvents _grid As DataGridView
    Private _buttons As FlowLayoutPanel

    ''' <summary>
    ''' host: the program's main form (IL5A_Host); it becomes the MDI parent when it is an MDI container.
    ''' </summary>
    Sub New(ByVal title As String, ByVal host As Object, ByVal isReadOnly As Boolean)
        Me.Text = title
        Me.Size = New Size(520, 420)

        _grid = New DataGridView()
        _grid.Dock = DockStyle.Fill
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.RowHeadersVisible = False
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _grid.Columns.Add("Key", "Key")
        _grid.Columns.Add("Value", "Value")
        _grid.Columns(0).ReadOnly = True
        _grid.Columns(1).ReadOnly = isReadOnly

        _buttons = New FlowLayoutPanel()
        _buttons.Dock = DockStyle.Bottom
        _buttons.Height = 34
        _buttons.FlowDirection = FlowDirection.RightToLeft
        _buttons.Visible = False

        Me.Controls.Add(_grid)
        Me.Controls.Add(_buttons)

        Dim parent As Form = TryCast(host, Form)
        If Not IsNothing(parent) AndAlso parent.IsMdiContainer Then
            Me.MdiParent = parent
        End If
    End Sub

    ''' <summary>
    ''' Replaces the rows (keys and values of the same length).
    ''' </summary>
    Public Sub SetRows(ByVal keys As IList(Of String), ByVal values As IList(Of String))
        _grid.Rows.Clear()
        For i As Integer = 0 To keys.Count - 1
            _grid.Rows.Add(keys(i), values(i))
        Next
    End Sub

    Public ReadOnly Property RowCount() As Integer
        Get
            Return _grid.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Sets the value of a row from code (no ValueChanged).
    ''' </summary>
    Public Sub SetValue(ByVal index As Integer, ByVal value As String)
        If index >= 0 AndAlso index < _grid.Rows.Count Then
            _grid.Rows(index).Cells(1).Value = value
        End If
    End Sub

    Public Function AddButton(ByVal text As String, ByVal handler As EventHandler) As Button
        Dim button As New Button()
        button.Text = text
        button.AutoSize = True
        AddHandler button.Click, handler
        _buttons.Controls.Add(button)
        _buttons.Visible = True
        Return button
    End Function

    ''' <summary>
    ''' Read by name before the program uses the data (GridValueCommit, after EndEdit): True while
    ''' the edited cell could not be committed and is still being edited.
    ''' </summary>
    Public ReadOnly Property ValidationCancel() As Boolean
        Get
            Return _grid.IsCurrentCellInEditMode
        End Get
    End Property

    ''' <summary>
    ''' Key and value of each row, one text each (for printing).
    ''' </summary>
    Public Function RowTexts() As List(Of String)
        Dim texts As New List(Of String)
        For Each row As DataGridViewRow In _grid.Rows
            texts.Add(CStr(row.Cells(0).Value) & vbTab & CStr(row.Cells(1).Value))
        Next
        Return texts
    End Function

    Private Sub _grid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _grid.CellEndEdit
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Exit Sub
        Dim row As DataGridViewRow = _grid.Rows(e.RowIndex)
        Dim value As String = Convert.ToString(row.Cells(1).Value)
        RaiseEvent ValueChanged(e.RowIndex, CStr(row.Cells(0).Value), value)
    End Sub

End Class
