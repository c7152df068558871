' Narrows the choices offered by system-data parameter tables according to the target DLL type and
' the STD/DTL mode, and sets the edit state of the fixed-part field and its neighbours. Before a
' control-method change it asks the user to confirm, and it stops this form closing when the MDI
' parent closes. removeSelectionItems dispatches on each table's KeyName to per-key filters, which
' are built from removeSelectionItem (drop one value) and findSelectionItem (keep a list of
' values). set_SYS_FIXED keeps the _mscodeSTD/_mscodeDTL entries and row 0 of
' DataGridViewSTD/DataGridViewDTL in step. The check functions build a parameter-name string, put
' it into a resource message and return the user's Yes/No as a Boolean.
Imports DLLType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType, SelectionItem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.SelectionItem, TS_PARAMETER_TABLE = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE, L5A_DataSystem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem

Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form

#Region "変数定義"

#End Region

#Region "→SYSデータ定義:SYS_FIXED"
    ''' <summary>
    ''' Reads the PNO_SYS_FIXED table for the given parameter version. When its upper is 0, the
    ''' field is pinned to the value of selection item 0 and locked in both the STD and DTL views.
    ''' Otherwise it is unlocked in both.
    ''' </summary>
    Private Sub set_SYS_FIXED(ByVal PARA_VER As String)
        Dim tbl() As TS_PARAMETER_TABLE = {New TS_PARAMETER_TABLE}
        tbl(0).KeyName = "PNO_SYS_FIXED"
        ' The code reads upper and SelectionItems from tbl(0) after this call, so it relies on the
        ' call filling that entry from the KeyName set above.
        Host.Set_TS_PARAMETER_TABLEs(tbl, PARA_VER, False)

        '固定部の状態で制御
        If tbl(0).upper = 0 Then
            '0固定の場合
            _mscodeSTD(mscodeIndexSTD.SYS_FIXED1).Data = tbl(0).SelectionItems(0).Value.ToString
            ' The STD and DTL code entries and grid cells are set as pairs so the two views never
            ' disagree about whether the fixed part can be edited.
            _mscodeSTD(mscodeIndexSTD.SYS_FIXED1).Enabled = False
            _mscodeDTL(mscodeIndexDTL.SYS_FIXED).Data = tbl(0).SelectionItems(0).Value.ToString
            _mscodeDTL(mscodeIndexDTL.SYS_FIXED).Enabled = False

            ' Both grids show the text of item 0, matching the value of item 0 stored in both
            ' code arrays.
            DataGridViewSTD.Item(6, 0).Value = tbl(0).SelectionItems(0).Item
            DataGridViewDTL.Item(6, 0).Value = tbl(0).SelectionItems(0).Item
            DataGridViewSTD.Item(6, 0).ReadOnly = True
            DataGridViewDTL.Item(6, 0).ReadOnly = True
        Else
            ' This branch re-enables everything the upper-0 branch locked, because a later call
            ' with a different version must undo an earlier lock. It leaves Data as it was.
            _mscodeSTD(mscodeIndexSTD.SYS_FIXED1).Enabled = True
            _mscodeDTL(mscodeIndexDTL.SYS_FIXED).Enabled = True
            DataGridViewSTD.Item(6, 0).ReadOnly = False
            DataGridViewDTL.Item(6, 0).ReadOnly = False
        End If

        ' All three flags are True here, so SYS_TYPE1, SYS_TYPE3 and SYS_GUIDE stay enabled and
        ' grid columns 2, 4 and 5 stay editable. Each flag drives both its code entry and its grid
        ' cell, keeping the pair consistent. DUMMY_UT35J and column 12 are always locked.
        Dim is_2124_enabled As Boolean = True
        Dim is_2126_enabled As Boolean = True
        Dim is_2128_enabled As Boolean = True

        _mscodeSTD(mscodeIndexSTD.SYS_TYPE1).Enabled = is_2124_enabled
        _mscodeSTD(mscodeIndexSTD.SYS_TYPE3).Enabled = is_2126_enabled
        _mscodeSTD(mscodeIndexSTD.SYS_GUIDE).Enabled = is_2128_enabled
        _mscodeSTD(mscodeIndexSTD.DUMMY_UT35J).Enabled = False
        DataGridViewSTD.Item(2, 0).ReadOnly = Not is_2124_enabled
        DataGridViewSTD.Item(4, 0).ReadOnly = Not is_2126_enabled
        DataGridViewSTD.Item(5, 0).ReadOnly = Not is_2128_enabled
        DataGridViewSTD.Item(12, 0).ReadOnly = True

    End Sub

#End Region

#Region "→SYSデータ定義:SYS_MSTYPE"

    ''' <summary>
    ''' Walks every table and replaces SelectionItems for the keys it recognises. After each
    ''' replacement it resets SelectionItemCount to the new array length so the two stay equal.
    ''' Tables with other keys pass through untouched.
    ''' </summary>
    Private Sub removeSelectionItems(ByRef param_tables() As TS_PARAMETER_TABLE, ByVal targetDll As DLLType, ByVal SYS_MSTYPE As L5A_DataSystem.SYS_MSTYPES)
        For i As Integer = 0 To param_tables.Count - 1
            Select Case param_tables(i).KeyName
                Case "PNO_SYS_MODEL"
                    param_tables(i).SelectionItems = removeSelectionItem_SYS_MODEL(targetDll, param_tables(i).SelectionItems, SYS_MSTYPE)
                    param_tables(i).SelectionItemCount = param_tables(i).SelectionItems.Count
                Case "PNO_SYS_TYPE1"
                    param_tables(i).SelectionItems = removeSelectionItem_SYS_TYPE1(targetDll, param_tables(i).SelectionItems, SYS_MSTYPE)
                    param_tables(i).SelectionItemCount = param_tables(i).SelectionItems.Count
                Case "PNO_SYS_TYPE2"
                    param_tables(i).SelectionItems = removeSelectionItem_SYS_TYPE2(targetDll, param_tables(i).SelectionItems, SYS_MSTYPE)
                    param_tables(i).SelectionItemCount = param_tables(i).SelectionItems.Count
                Case "PNO_SYS_TYPE3"
                    param_tables(i).SelectionItems = removeSelectionItem_SYS_TYPE3(targetDll, param_tables(i).SelectionItems, SYS_MSTYPE)
                    param_tables(i).SelectionItemCount = param_tables(i).SelectionItems.Count
                Case "PNO_SYS_GUIDE"
                    param_tables(i).SelectionItems = removeSelectionItem_SYS_GUIDE(targetDll, param_tables(i).SelectionItems, SYS_MSTYPE)
                    param_tables(i).SelectionItemCount = param_tables(i).SelectionItems.Count
                ' The fixed part loses its -1 entry only in STD mode; in DTL mode the list is kept
                ' whole.
                Case "PNO_SYS_FIXED"
                    If SYS_MSTYPE = L5A_DataSystem.SYS_MSTYPES.STD Then
                        param_tables(i).SelectionItems = removeSelectionItem(param_tables(i).SelectionItems, -1)
                        param_tables(i).SelectionItemCount = param_tables(i).SelectionItems.Count
                    End If
                ' OUTPUT1 always loses -1. For DTL_3753 it also loses 5, so from {-1,0,5,6} it
                ' becomes {0,6}.
                Case "PNO_SYS_OUTPUT1"
                    param_tables(i).SelectionItems = removeSelectionItem(param_tables(i).SelectionItems, -1)
                    If targetDll = DLLType.DTL_3753 Then
                        param_tables(i).SelectionItems = removeSelectionItem(param_tables(i).SelectionItems, 5)
                    End If
                    param_tables(i).SelectionItemCount = param_tables(i).SelectionItems.Count
                ' Only DTL_3756_001 drops 9 and 10. The count is reset inside this branch because
                ' other DLL types leave the list unchanged.
                Case "PNO_CTLMD"
                    If targetDll = DLLType.DTL_3756_001 Then
                        param_tables(i).SelectionItems = removeSelectionItem(param_tables(i).SelectionItems, 9)
                        param_tables(i).SelectionItems = removeSelectionItem(param_tables(i).SelectionItems, 10)
                        param_tables(i).SelectionItemCount = param_tables(i).SelectionItems.Count
                    End If
                ' The list is replaced outright by one entry, "N" with value -1, whatever the DLL
                ' or mode. The count of 1 matches the one-element array declared below.
                Case "DUMMY_UT35J"
                    param_tables(i).SelectionItemCount = 1
                    param_tables(i).ParaType = 0
                    ' Fields are assigned on the array element without New, so SelectionItem is
                    ' used here as a value type.
                    Dim modeSelectItems(0) As SelectionItem
                    modeSelectItems(0).DispItem = "N"
                    modeSelectItems(0).Value = -1
                    modeSelectItems(0).Item = "N"
                    param_tables(i).SelectionItems = modeSelectItems
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Uses FindIndex to locate the first item whose Value equals removeValue. With no match, the
    ''' same array is returned unchanged. Otherwise a new array one element shorter is filled with
    ''' all the other items in their original order. Only the first match is removed. Example:
    ''' values {-1,0,1} with removeValue -1 give {0,1}.
    ''' </summary>
    Private Function removeSelectionItem(ByVal SelectionItems() As SelectionItem, ByVal removeValue As Integer) As SelectionItem()
        Dim index As Integer =
            Array.FindIndex(SelectionItems, Function(item As SelectionItem) _
                                             item.Value = removeValue)
        If index < 0 Then
            Return SelectionItems
        Else
            ' An upper bound of Count - 2 yields Count - 1 elements, exactly one slot fewer than
            ' the input.
            Dim testitems(SelectionItems.Count - 2) As SelectionItem
            Dim itemIndex As Integer = 0
            For i As Integer = 0 To SelectionItems.Count - 1
                If i <> index Then
                    testitems(itemIndex) = SelectionItems(i)
                    itemIndex += 1
                End If
            Next
            Return testitems
        End If
    End Function

    ''' <summary>
    ''' Keeps every item whose Value appears in findValues, in the input's order. Listed values that
    ''' are absent are simply skipped, so the result can be empty. Example: {-1,0,1,2} with {0,1}
    ''' gives {0,1}.
    ''' </summary>
    Private Function findSelectionItem(ByVal SelectionItems() As SelectionItem, ByVal findValues() As Integer) As SelectionItem()
        Dim FindSelection As SelectionItem() =
            Array.FindAll(SelectionItems, Function(item As SelectionItem) _
                                             findValues.Contains(item.Value))
        Return FindSelection
    End Function

    ''' <summary>
    ''' Reduces the model list to a single allowed value for three DLL groups. FLW_3754 is filtered
    ''' only in DTL mode; in STD mode it reaches the final Return and keeps the full list.
    ''' </summary>
    Private Function removeSelectionItem_SYS_MODEL(ByVal targetDll As DLLType, ByVal SelectionItems() As SelectionItem, ByVal SYS_MSTYPE As L5A_DataSystem.SYS_MSTYPES) As SelectionItem()
        Select Case targetDll
            Case DLLType.DTL_3751
                Dim valueArray() As Integer = {2}
                Return findSelectionItem(SelectionItems, valueArray)
            Case DLLType.DTL_3756_002, DLLType.DTL_3756_004
                Dim valueArray() As Integer = {3}
                Return findSelectionItem(SelectionItems, valueArray)
            Case DLLType.FLW_3754
                If SYS_MSTYPE = L5A_DataSystem.SYS_MSTYPES.DTL Then
                    Dim valueArray() As Integer = {8}
                    Return findSelectionItem(SelectionItems, valueArray)
                End If
            Case Else
                Return SelectionItems
        End Select
        Return SelectionItems
    End Function

    ''' <summary>
    ''' Filters only in STD mode. For the four listed DLLs, the result is an allow-list drawn from
    ''' the full input, so -1 survives only if listed. Example: DTL_3753 with {-1,0,1,2,3} gives
    ''' {0,1,2}. Any other DLL gets the input with -1 removed.
    ''' </summary>
    Private Function removeSelectionItem_SYS_TYPE1(ByVal targetDll As DLLType, ByVal SelectionItems() As SelectionItem, ByVal SYS_MSTYPE As L5A_DataSystem.SYS_MSTYPES) As SelectionItem()
        If SYS_MSTYPE <> L5A_DataSystem.SYS_MSTYPES.STD Then
            Return SelectionItems
        End If
        Dim testitems() As SelectionItem
        testitems = removeSelectionItem(SelectionItems, -1)

        If targetDll = DLLType.DTL_3751 Then
            Dim valueArray() As Integer = {3}
            Return findSelectionItem(SelectionItems, valueArray)
        ElseIf targetDll = DLLType.DTL_3753 Then
            Dim valueArray() As Integer = {0, 1, 2}
            Return findSelectionItem(SelectionItems, valueArray)
        ElseIf targetDll = DLLType.DTL_3756_004 Then
            Dim valueArray() As Integer = {7, 8, 9}
            Return findSelectionItem(SelectionItems, valueArray)
        ElseIf targetDll = DLLType.DTL_3756_002 Then
            Dim valueArray() As Integer = {5}
            Return findSelectionItem(SelectionItems, valueArray)
        End If
        Return testitems
    End Function

    ''' <summary>
    ''' Same pattern as SYS_TYPE1: in STD mode, DTL_3751 keeps only 0, the two DTL_3756 variants
    ''' keep 0 and 1, and other DLLs just lose -1.
    ''' </summary>
    Private Function removeSelectionItem_SYS_TYPE2(ByVal targetDll As DLLType, ByVal SelectionItems() As SelectionItem, ByVal SYS_MSTYPE As L5A_DataSystem.SYS_MSTYPES) As SelectionItem()
        If SYS_MSTYPE <> L5A_DataSystem.SYS_MSTYPES.STD Then
            Return SelectionItems
        End If
        Dim testitems() As SelectionItem
        testitems = removeSelectionItem(SelectionItems, -1)

        Select Case targetDll
            Case DLLType.DTL_3751
                Dim valueArray() As Integer = {0}
                Return findSelectionItem(SelectionItems, valueArray)
            Case DLLType.DTL_3756_002
                Dim valueArray() As Integer = {0, 1}
                Return findSelectionItem(SelectionItems, valueArray)
            Case DLLType.DTL_3756_004
                Dim valueArray() As Integer = {0, 1}
                Return findSelectionItem(SelectionItems, valueArray)
            Case Else
                Return testitems
        End Select
    End Function

    ''' <summary>
    ''' FLW_3755 is tested before the mode, so its list is never filtered in either mode. For other
    ''' DLLs, STD mode applies the allow-lists below or drops -1.
    ''' </summary>
    Private Function removeSelectionItem_SYS_TYPE3(ByVal targetDll As DLLType, ByVal SelectionItems() As SelectionItem, ByVal SYS_MSTYPE As L5A_DataSystem.SYS_MSTYPES) As SelectionItem()
        If targetDll = DLLType.FLW_3755 Then
            Return SelectionItems
        End If
        If SYS_MSTYPE <> L5A_DataSystem.SYS_MSTYPES.STD Then
            Return SelectionItems
        End If
        Dim testitems() As SelectionItem
        testitems = removeSelectionItem(SelectionItems, -1)

        Select Case targetDll
            Case DLLType.DTL_3751
                Dim valueArray() As Integer = {0, 1, 2}
                Return findSelectionItem(SelectionItems, valueArray)
            Case DLLType.DTL_3756_002
                Dim valueArray() As Integer = {0, 1}
                Return findSelectionItem(SelectionItems, valueArray)
            Case DLLType.DTL_3756_004
                Dim valueArray() As Integer = {0}
                Return findSelectionItem(SelectionItems, valueArray)
            Case Else
                Return testitems
        End Select
    End Function

    ''' <summary>
    ''' Unlike the type filters, this applies in both modes: DTL_3751 and DTL_3756_004 keep only
    ''' guide values 0 and 1.
    ''' </summary>
    Private Function removeSelectionItem_SYS_GUIDE(ByVal targetDll As DLLType, ByVal SelectionItems() As SelectionItem, ByVal SYS_MSTYPE As L5A_DataSystem.SYS_MSTYPES) As SelectionItem()
        Select Case targetDll
            Case DLLType.DTL_3751, DLLType.DTL_3756_004
                Dim valueArray() As Integer = {0, 1}
                Return findSelectionItem(SelectionItems, valueArray)
            Case Else
                Return SelectionItems
        End Select
    End Function
#End Region

#Region "→SYSデータ定義:制御方式外部"
    ''' <summary>
    ''' workvalue is the current value as text and aftervalue the proposed one. The allowed values
    ''' are split into groups, chosen by model: models 1 and 3 use the E1 groups {0}, {3} and
    ''' {6,7,8}; other models use the E3 groups {1}, {2,3,4,5} and {6,7,8}. Moving from one listed
    ''' group to another sets the message. Example: model 1, "6" to 3 prompts, but "6" to 7 does
    ''' not. Returns False only when the user answers No.
    ''' </summary>
    Private Function checksyscodetype_STD_SYS_TYPE3(ByVal workvalue As String, ByVal aftervalue As Integer) As Boolean
        Dim message As String = String.Empty
        Dim i As Integer = _l5a_datasystem.GetModel()
        If i = 1 Or i = 3 Then
            Dim Value1Array() As String = {"3"}
            If Value1Array.Contains(workvalue) And (aftervalue = 0 Or aftervalue = 6 Or aftervalue = 7 Or aftervalue = 8) Then
                message = "BPS_E1, PRI_E1"
            End If
            Dim Value2Array() As String = {"6", "7", "8"}
            If Value2Array.Contains(workvalue) And (aftervalue = 0 Or aftervalue = 3) Then
                message = "BPS_E1, PRI_E1"
            End If
            Dim Value3Array() As String = {"0"}
            If Value3Array.Contains(workvalue) And (aftervalue = 3 Or aftervalue = 6 Or aftervalue = 7 Or aftervalue = 8) Then
                message = "BPS_E1, PRI_E1"
            End If
        Else
            Dim Value1Array() As String = {"1"}
            If Value1Array.Contains(workvalue) And (aftervalue = 2 Or aftervalue = 3 _
                                                    Or aftervalue = 4 Or aftervalue = 5 _
                                                    Or aftervalue = 6 Or aftervalue = 7 _
                                                    Or aftervalue = 8) Then
                message = "BPS_E3, PRI_E3"
            End If
            Dim Value2Array() As String = {"6", "7", "8"}
            If Value2Array.Contains(workvalue) And (aftervalue = 1 Or aftervalue = 2 _
                                                    Or aftervalue = 3 Or aftervalue = 4 _
                                                    Or aftervalue = 5) Then
                message = "BPS_E3, PRI_E3"
            End If
            Dim Value3Array() As String = {"2", "3", "4", "5"}
            If Value3Array.Contains(workvalue) And (aftervalue = 1 Or aftervalue = 6 _
                                                    Or aftervalue = 7 Or aftervalue = 8) Then
                message = "BPS_E3, PRI_E3"
            End If
        End If
        ' Within a branch, later matches overwrite the message with the same text, so only whether
        ' any rule matched decides if the prompt appears.
        If Not String.IsNullOrEmpty(message) Then
            ' エラーメッセージ表示（ユーザが確認）
            Dim errMsg As String = My.Resources.MSG_Q_CHANGE_MSTYPE.Replace("@PARA@", message)
            If Host.NeptuneMsgBox(errMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Leaving value "2" for anything else sets "IN_E1". The type-specific rules then test other
    ''' start values, so at most one kind of message results. Only DTL_3756_003 and DTL_3753 have
    ''' the E1 group rules; for any other type only the "2" rule applies. Example: "12" to 9 prompts
    ''' for DTL_3756_003 but not for DTL_3753, whose groups omit 8 and 9.
    ''' </summary>
    Private Function checksyscodetype_DTL_SYS_E1(ByVal workvalue As String, ByVal aftervalue As Integer, ByVal selectedtype As DLLType) As Boolean
        Dim message As String = String.Empty
        Dim Value1Array() As String = {"2"}
        If Value1Array.Contains(workvalue) And Not aftervalue = 2 Then
            message = "IN_E1"
        End If
        If selectedtype = DLLType.DTL_3756_003 Then
            Dim Value2Array() As String = {"7", "8", "9"}
            If Value2Array.Contains(workvalue) And (aftervalue = 10 Or aftervalue = 12 _
                                    Or aftervalue = 13 Or aftervalue = 14) Then
                message = "BPS_E1, PRI_E1"
            End If
            Dim Value3Array() As String = {"12", "13", "14"}
            If Value3Array.Contains(workvalue) And (aftervalue = 7 Or aftervalue = 8 _
                                    Or aftervalue = 9 Or aftervalue = 10) Then
                message = "BPS_E1, PRI_E1"
            End If
            Dim Value4Array() As String = {"10"}
            If Value4Array.Contains(workvalue) And (aftervalue = 7 Or aftervalue = 8 _
                                                    Or aftervalue = 9 Or aftervalue = 12 _
                                                    Or aftervalue = 13 Or aftervalue = 14) Then
                message = "BPS_E1, PRI_E1"
            End If
        ElseIf selectedtype = DLLType.DTL_3753 Then
            Dim Value2Array() As String = {"7"}
            If Value2Array.Contains(workvalue) And (aftervalue = 10 Or aftervalue = 12 _
                                    Or aftervalue = 13 Or aftervalue = 14) Then
                message = "BPS_E1, PRI_E1"
            End If
            Dim Value3Array() As String = {"12", "13", "14"}
            If Value3Array.Contains(workvalue) And (aftervalue = 7 Or aftervalue = 10) Then
                message = "BPS_E1, PRI_E1"
            End If
            Dim Value4Array() As String = {"10"}
            If Value4Array.Contains(workvalue) And (aftervalue = 7 Or aftervalue = 12 _
                                                    Or aftervalue = 13 Or aftervalue = 14) Then
                message = "BPS_E1, PRI_E1"
            End If
        End If
        If Not String.IsNullOrEmpty(message) Then
            ' エラーメッセージ表示（ユーザが確認）
            Dim errMsg As String = My.Resources.MSG_Q_CHANGE_MSTYPE.Replace("@PARA@", message)
            If Host.NeptuneMsgBox(errMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Uses three groups, {4}, {5,6,7,8} and {11,12,13}, and prompts when the value moves from one
    ''' group to another. Example: "5" to 12 prompts, but "5" to 8 stays within a group and passes
    ''' silently. No DLL type or model is consulted.
    ''' </summary>
    Private Function checksyscodetype_DTL_SYS_E3(ByVal workvalue As String, ByVal aftervalue As Integer) As Boolean
        Dim message As String = String.Empty
        Dim Value1Array() As String = {"4"}
        If Value1Array.Contains(workvalue) And (aftervalue = 5 Or aftervalue = 6 _
                                 Or aftervalue = 7 Or aftervalue = 8 Or aftervalue = 11 _
                                 Or aftervalue = 12 Or aftervalue = 13) Then
            message = "BPS_E3, PRI_E3"
        End If
        Dim Value2Array() As String = {"5", "6", "7", "8"}
        If Value2Array.Contains(workvalue) And (aftervalue = 4 Or aftervalue = 11 _
                                    Or aftervalue = 12 Or aftervalue = 13) Then
            message = "BPS_E3, PRI_E3"
        End If

        Dim Value3Array() As String = {"11", "12", "13"}
        If Value3Array.Contains(workvalue) And (aftervalue = 4 Or aftervalue = 5 _
                                                Or aftervalue = 6 Or aftervalue = 7 _
                                                Or aftervalue = 8) Then
            message = "BPS_E3, PRI_E3"
        End If

        If Not String.IsNullOrEmpty(message) Then
            ' エラーメッセージ表示（ユーザが確認）
            Dim errMsg As String = My.Resources.MSG_Q_CHANGE_MSTYPE.Replace("@PARA@", message)
            If Host.NeptuneMsgBox(errMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Return False
            End If
        End If
        Return True
    End Function

#End Region

#Region "フォーム制御"

    ''' <summary>
    ''' Cancels the close only when the MDI parent is closing; closes for any other reason go ahead.
    ''' </summary>
    Private Sub SystemdataForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing

        If e.CloseReason = CloseReason.MdiFormClosing Then
            e.Cancel = True
        End If

    End Sub

#End Region

End Class
