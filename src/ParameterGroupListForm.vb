' Shows a list of parameters as checkable, grouped list view rows, lets the user choose which ones
' to print, and reports that choice to the caller. The caller sets PrintableMenuList and PrintMode
' before showing the form. On load the form fills the list view and hides either the print or the
' preview button, depending on the mode. Clicking the remaining button builds PrintList from the
' checked rows, records which button was pressed in PrintMode, and closes with OK. Each row keeps
' its position in the full list in its fifth column, so the click handler can map a row back to
' its source object.
Imports ParameterInfomation = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation

Public Class ParameterGroupListForm
    Private _AllmenuList As List(Of ParameterInfomation)
    Private _printList As List(Of ParameterInfomation)
    Private _printMode As PrintSelectionDialog.PrintDialogResults

    Public Property PrintableMenuList() As List(Of jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation)
        Get
            Return _AllmenuList
        End Get
        Set(ByVal value As List(Of jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation))
            _AllmenuList = value
        End Set
    End Property

    Public ReadOnly Property PrintList() As List(Of jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation)
        Get
            Return _printList
        End Get
    End Property

    Public Property PrintMode() As PrintSelectionDialog.PrintDialogResults
        Get
            Return _printMode
        End Get
        Set(ByVal value As PrintSelectionDialog.PrintDialogResults)
            _printMode = value
        End Set
    End Property

    Private Sub ParameterGroupListForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If IsNothing(_AllmenuList) = False Then
            Dim fLVI As System.Windows.Forms.ListViewItem = Nothing
            ' The counter starts at -1 and is increased before the skip check, so it always equals
            ' the position in _AllmenuList even when skipped entries add no row. For example, if
            ' entry 0 is skipped, the row for entry 1 stores "1".
            Dim i As Integer = -1
            For Each Para As ParameterInfomation In _AllmenuList
                i += 1

                If Para.IsSkip = True Then
                    Continue For
                End If

                Dim lvi As New ListViewItem
                lvi.Text = Para.ParaMark '0:マーク
                lvi.SubItems.Add(Para.ParaDispName)   '1:拡張名
                lvi.SubItems.Add(Para.paraKeyName)   '2:昔からのキー名
                lvi.SubItems.Add(Para.ParaData)
                lvi.SubItems.Add(i.ToString)   '4:i:インデックス

                ' ParaAttr values 2, 1 and 3 map to groups 0, 1 and 2, and any other value falls
                ' into group 0. The list view therefore needs at least three groups.
                Dim g_Idx As Integer = 0
                Select Case Para.ParaAttr
                    Case 2
                        g_Idx = 0
                    Case 1
                        g_Idx = 1
                    Case 3
                        g_Idx = 2
                End Select

                lvi.Group = ListViewMenuList.Groups(g_Idx)
                lvi.Checked = Para.Flg_UpDate

                ' Only the first checked row is remembered, and it is scrolled into view after all
                ' rows are added.
                If IsNothing(fLVI) = True And Para.Flg_UpDate = True Then
                    '最初にチェックされているもの
                    fLVI = lvi
                End If
                ListViewMenuList.Items.Add(lvi)
            Next
            If IsNothing(fLVI) = False Then
                fLVI.EnsureVisible()
            End If
        End If

        ' PrintList is an empty list, not Nothing, if the form is closed without pressing either
        ' button.
        _printList = New List(Of ParameterInfomation)()
        ' Preview mode hides the print button and moves preview to column 2. Any other mode except
        ' Cancel hides preview and moves print to column 2. In Cancel mode both buttons stay
        ' visible.
        If _printMode <> PrintSelectionDialog.PrintDialogResults.Cancel Then
            If _printMode = PrintSelectionDialog.PrintDialogResults.Preview Then
                ' プレビュー
                ButtonPrint.Visible = False
                TableLayoutPanel2.SetColumn(ButtonPrint, 1)
                TableLayoutPanel2.SetColumn(ButtonPreview, 2)
            Else
                ' 印刷
                ButtonPreview.Visible = False
                TableLayoutPanel2.SetColumn(ButtonPreview, 1)
                TableLayoutPanel2.SetColumn(ButtonPrint, 2)
            End If
        End If
    End Sub

    Private Sub ButtonNext_Click(sender As Object, e As EventArgs) Handles ButtonPreview.Click, ButtonPrint.Click
        _printList = New List(Of ParameterInfomation)()
        Dim target_pno_menu As String = String.Empty

        For Each item As ListViewItem In ListViewMenuList.Items
            If item.Checked = True Then
                ' チェックマークつきで追加する
                If Not _printList.Contains(_AllmenuList(CInt(item.SubItems(4).Text))) Then _printList.Add(_AllmenuList(CInt(item.SubItems(4).Text)))

                ' Checking a PNO_MENU_PROG row also adds every entry with that key whose ParaData
                ' converts to more than 1, including unchecked or skipped ones. Entries with "0"
                ' or "1" are added only through their own checked rows.
                If item.SubItems(2).Text = "PNO_MENU_PROG" Then
                    ' PNO_MENU_PROG の場合には１より大きいすべての値を追加する
                    For i As Integer = 0 To _AllmenuList.Count - 1
                        If _AllmenuList(i).paraKeyName = "PNO_MENU_PROG" AndAlso CInt(_AllmenuList(i).ParaData) > 1 AndAlso Not _printList.Contains(_AllmenuList(i)) Then
                            _printList.Add(_AllmenuList(i))
                        End If
                    Next
                End If
            End If
        Next

        If sender.Equals(ButtonPreview) Then
            ' プレビューする
            _printMode = PrintSelectionDialog.PrintDialogResults.Preview
        End If
        If sender.Equals(ButtonPrint) Then
            ' 印刷する
            _printMode = PrintSelectionDialog.PrintDialogResults.Print
        End If

        ' With DialogResult set to OK, the caller can read PrintList and PrintMode after the
        ' dialog returns.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub ListViewMenuList_ColumnWidthChanging(sender As Object, e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles ListViewMenuList.ColumnWidthChanging
        ' Columns after the first two, which are key name, data and position, are kept at zero
        ' width and cannot be resized, so they stay hidden from the user.
        If e.ColumnIndex > 1 Then
            e.NewWidth = 0
            e.Cancel = True
        End If
    End Sub
End Class
