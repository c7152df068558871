' Copies the system-code grid entries into the standard and detail code structures of
' _l5a_datasystem and writes them, with related system parameters, to the host by parameter
' number. UpDateParamData compares current entries with the _tmp_ snapshots to decide whether to
' delete program patterns, rewrite the control mode and raise ChangeCTLMD. ChangeSYS_MSTYPE
' chooses which code grid and radio buttons are shown from the stored or default code type. Grid
' events mark required header cells with a red asterisk and validate edits, asking for
' confirmation through host message boxes before an entry is accepted into the parameter table.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports TS_PARAMETER_TABLE = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE, ModelDLLReference = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ModelDLLReference

Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

    '---------------------------------------------------------------------------------------
    ' Purpose   : 		set sys_code into l5a_datasystem 
    ' Parameters: 		CodeType --> Format : STD/ DTL (Enum)
    '---------------------------------------------------------------------------------------
    Private Sub SetSysCode(ByVal CodeType As CodeType)
        ' Shared out-buffer for every Integer.TryParse below. Inside IIf the arguments are
        ' evaluated left to right, so the parsed value is read only after TryParse has filled it.
        ' IIf returns Object, so each assignment relies on implicit conversion back to the field
        ' type.
        Dim intDataTypeIP As Integer = 0

        'set mstype 
        If CodeType = CodeType.STD Then
            ' 0 marks standard and 1 marks detail. UpDateParamData sends the same "0"/"1" text,
            ' and ChangeSYS_MSTYPE treats -1 as not yet set.
            _l5a_datasystem.SYS_MSTYPE = 0  'standard type
        Else
            _l5a_datasystem.SYS_MSTYPE = 1  'detail type
        End If

        ' Both the STD and the DTL structures are refreshed on every call whatever CodeType is;
        ' only the MSTYPE flag above depends on it.
        With _l5a_datasystem.SYSCODE_STD
            'set syscode_std
            .SYS_MODEL = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_MODEL).Data, intDataTypeIP), intDataTypeIP, .SYS_MODEL)
            .SYS_TYPE1 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE1).Data, intDataTypeIP), intDataTypeIP, .SYS_TYPE1)
            .SYS_TYPE2 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE2).Data, intDataTypeIP), intDataTypeIP, .SYS_TYPE2)
            .SYS_TYPE3 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE3).Data, intDataTypeIP), intDataTypeIP, .SYS_TYPE3)
            .SYS_GUIDE = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_GUIDE).Data, intDataTypeIP), intDataTypeIP, .SYS_GUIDE)
            .SYS_FIXED1 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_FIXED1).Data, intDataTypeIP), intDataTypeIP, .SYS_FIXED1)
            .SYS_FIXED2 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_FIXED2).Data, intDataTypeIP), intDataTypeIP, .SYS_FIXED2)
            .SYS_FIXED3 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_FIXED3).Data, intDataTypeIP), intDataTypeIP, .SYS_FIXED3)
            .SYS_RSPDI = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_RSPDI).Data, intDataTypeIP), intDataTypeIP, .SYS_RSPDI)
            .SYS_LPS = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_LPS).Data, intDataTypeIP), intDataTypeIP, .SYS_LPS)
            .SYS_PWR = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_PWR).Data, intDataTypeIP), intDataTypeIP, .SYS_PWR)
            .SYS_TREAT = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TREAT).Data, intDataTypeIP), intDataTypeIP, .SYS_TREAT)
            .SYS_HBA = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_HBA).Data, intDataTypeIP), intDataTypeIP, .SYS_HBA)

            ' SYS_PROG is taken here for every series; the UT3x0 branch below reads the same cell
            ' again and gives the same result.
            .SYS_PROG = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_PROG).Data, intDataTypeIP), intDataTypeIP, .SYS_PROG)

            ' Tests the SYS_MODEL value just parsed above, so SYS_CP is copied only when the grid
            ' currently holds model 10; otherwise its old value stays.
            If (.SYS_MODEL = 10) Then
                .SYS_CP = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_CP).Data, intDataTypeIP), intDataTypeIP, .SYS_CP)
            End If

            ' SYS_TOKU is kept as text with trailing spaces trimmed rather than parsed, so any
            ' characters pass through here.
            .SYS_TOKU = _mscodeSTD(mscodeIndexSTD.SYS_TOKU).Data.TrimEnd
            .DUMMY_UT35J = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.DUMMY_UT35J).Data, intDataTypeIP), intDataTypeIP, .DUMMY_UT35J)
            .SYS_RET = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_RET).Data, intDataTypeIP), intDataTypeIP, .SYS_RET)

            ' The series combo text decides which series-specific fields are copied. A DLL type
            ' with no Case below leaves all of those fields at their previous values.
            Dim currentDLLType As IL5A_Host.DLLType = convertSeriesToDLLType(cboSeries.Text)
            Select Case currentDLLType
                Case IL5A_Host.DLLType.UT55A
                    .SYS_REMOTE_AI = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_REMOTE_AI).Data, intDataTypeIP), intDataTypeIP, .SYS_REMOTE_AI)
                    .SYS_AL = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_AL).Data, intDataTypeIP), intDataTypeIP, .SYS_AL)
                    .SYS_PT = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_PT).Data, intDataTypeIP), intDataTypeIP, .SYS_PT)
                    Exit Select
                Case IL5A_Host.DLLType.UT5x0
                    .SYS_MDL = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_MDL).Data, intDataTypeIP), intDataTypeIP, .SYS_MDL)
                    Exit Select
                Case IL5A_Host.DLLType.UT35A
                    .SYS_MDL = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_MDL).Data, intDataTypeIP), intDataTypeIP, .SYS_MDL)
                    .SYS_RSP = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_RSP).Data, intDataTypeIP), intDataTypeIP, .SYS_RSP)
                    Exit Select
                Case IL5A_Host.DLLType.UT3x0
                    .SYS_PROG = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_PROG).Data, intDataTypeIP), intDataTypeIP, .SYS_PROG)
                    Exit Select
                Case IL5A_Host.DLLType.UTAdjust
                    .SYS_MDL = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_MDL).Data, intDataTypeIP), intDataTypeIP, .SYS_MDL)
                    Exit Select
            End Select
        End With

        With _l5a_datasystem.SYSCODE_DTL
            'set syscode_DTL
            .SYS_MODEL = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_MODEL).Data, intDataTypeIP), intDataTypeIP, .SYS_MODEL)
            .SYS_TYPE1 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_TYPE1).Data, intDataTypeIP), intDataTypeIP, .SYS_TYPE1)
            .SYS_TYPE2 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_TYPE2).Data, intDataTypeIP), intDataTypeIP, .SYS_TYPE2)
            .SYS_TYPE3 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_TYPE3).Data, intDataTypeIP), intDataTypeIP, .SYS_TYPE3)
            .SYS_GUIDE = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_GUIDE).Data, intDataTypeIP), intDataTypeIP, .SYS_GUIDE)
            .SYS_FIXED = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_FIXED).Data, intDataTypeIP), intDataTypeIP, .SYS_FIXED)
            .SYS_OUTPUT1 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_OUTPUT1).Data, intDataTypeIP), intDataTypeIP, .SYS_OUTPUT1)
            .SYS_OUTPUT2 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_OUTPUT2).Data, intDataTypeIP), intDataTypeIP, .SYS_OUTPUT2)
            .SYS_PWR = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_PWR).Data, intDataTypeIP), intDataTypeIP, .SYS_PWR)
            .SYS_TREAT = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_TREAT).Data, intDataTypeIP), intDataTypeIP, .SYS_TREAT)
            .SYS_HBA = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_HBA).Data, intDataTypeIP), intDataTypeIP, .SYS_HBA)
            .SYS_RET = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_RET).Data, intDataTypeIP), intDataTypeIP, .SYS_RET)
            .SYS_E1 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E1).Data, intDataTypeIP), intDataTypeIP, .SYS_E1)
            .SYS_E2 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E2).Data, intDataTypeIP), intDataTypeIP, .SYS_E2)
            .SYS_E3 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E3).Data, intDataTypeIP), intDataTypeIP, .SYS_E3)
            .SYS_E4 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E4).Data, intDataTypeIP), intDataTypeIP, .SYS_E4)
            .SYS_PROG = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_PROG).Data, intDataTypeIP), intDataTypeIP, .SYS_PROG)
            .SYS_TOKU = _mscodeDTL(mscodeIndexDTL.SYS_TOKU).Data.TrimEnd
        End With
    End Sub
    '---------------------------------------------------------------------------------------
    ' Purpose   : 		sendData to DLL 
    ' Parameters: 		
    '---------------------------------------------------------------------------------------
    Private Sub UpDateParamData()
        ' Receives the parameter number looked up by name before the calibration write below.
        Dim SEG_JC_PNO As Integer = 0
        'Set ParamData
        If RadioButtonSTD.Checked Then
            ' Pattern deletion happens only when SYS_PROG differs from the snapshot entry at
            ' position 17 and the new value is "0"; any other change to it deletes nothing.
            If _mscodeSTD(mscodeIndexSTD.SYS_PROG).Data.Equals(_tmp_mscodeSTD(17).Data) = False Then
                'Delete Program Pattern
                If _mscodeSTD(mscodeIndexSTD.SYS_PROG).Data.Equals(0.ToString) Then
                    DeleteUP_Pattern()
                End If
            End If
            ' The code-type parameter is written first as "0". The loop then starts at 1, so entry
            ' 0 of the array is never sent by the loop.
            _host.PAR_SetParameter(_mscodeSTD(mscodeIndexSTD.SYS_MSTYPE).No, 0.ToString, _l5a_datasystem.PARA_VER)
            Dim systemfixedflg As Boolean = False
            ' Rows keyed "PNO_SYS_FIXED" are sent only once. The first such row is written and any
            ' later row with that key is skipped; for example, three such rows give one write.
            For index As Integer = 1 To _mscodeSTD.Length - 1
                If _mscodeSTD(index).KeyName.Equals("PNO_SYS_FIXED") Then
                    If systemfixedflg = True Then
                        Continue For
                    End If
                    systemfixedflg = True
                End If
                _host.PAR_SetParameter(_mscodeSTD(index).No, _mscodeSTD(index).Data, _l5a_datasystem.PARA_VER)
            Next
        Else
            ' Same deletion rule as the standard branch, here checked against snapshot position
            ' 13.
            If _mscodeDTL(mscodeIndexDTL.SYS_PROG).Data.Equals(_tmp_mscodeDTL(13).Data) = False Then
                'Delete Program Pattern
                If _mscodeDTL(mscodeIndexDTL.SYS_PROG).Data.Equals(0.ToString) Then
                    DeleteUP_Pattern()
                End If
            End If
            _host.PAR_SetParameter(_mscodeDTL(mscodeIndexDTL.SYS_MSTYPE).No, 1.ToString, _l5a_datasystem.PARA_VER)
            ' Unlike the standard branch, the detail loop sends every row from index 1 with no
            ' duplicate-key filter.
            For index As Integer = 1 To _mscodeDTL.Length - 1
                _host.PAR_SetParameter(_mscodeDTL(index).No, _mscodeDTL(index).Data, _l5a_datasystem.PARA_VER)
            Next
        End If
        'CALIB_WRITE
        _host.PAR_GetParameterNoByName("PNO_CALIB_WRITE", SEG_JC_PNO, _l5a_datasystem.PARA_VER, IL5A_Host.DLLType.None)
        ' Writes "0" and then "1" to the calibration-write parameter, in that order, so it always
        ' ends at "1" after each update.
        _host.PAR_SetParameter(SEG_JC_PNO, 0.ToString, _l5a_datasystem.PARA_VER)
        _host.PAR_SetParameter(SEG_JC_PNO, 1.ToString, _l5a_datasystem.PARA_VER)

        ' The control-mode block runs only when CTLMD differs from snapshot position 7.
        ' LADDER_SELECT is first forced to "0", then CTLMD is written, and listeners receive the
        ' new value with the series derived from the model and TYPE1.
        If _sysParam(paramIndex.CTLMD).Data.Equals(_tmp_sysParam(7).Data) = False Then
            'Set CTL_MD
            _host.PAR_SetParameter(_sysParam(paramIndex.LADDER_SELECT).No, 0.ToString, _l5a_datasystem.PARA_VER)
            _host.PAR_SetParameter(_sysParam(paramIndex.CTLMD).No, _sysParam(paramIndex.CTLMD).Data, _l5a_datasystem.PARA_VER)
            'Set CTL_MD = ON
            RaiseEvent ChangeCTLMD(_sysParam(paramIndex.CTLMD).Data, _
                                ModelDLLReference.GetSeriesByModel(_l5a_datasystem.GetModel, _
                                                                   _l5a_datasystem.GetSYS_TYPE1 _
                                                                   ), _
                                                               _l5a_datasystem.PARA_VER)
        End If
        ' SMP is written only when it differs from snapshot position 8.
        If _sysParam(paramIndex.SMP).Data.Equals(_tmp_sysParam(8).Data) = False Then
            _host.PAR_SetParameter(_sysParam(paramIndex.SMP).No, _sysParam(paramIndex.SMP).Data, _l5a_datasystem.PARA_VER)
        End If
        ' The version parameters that follow are written on every update, changed or not.
        _host.PAR_SetParameter(_sysParam(paramIndex.MCU_VER).No, _sysParam(paramIndex.MCU_VER).Data, _l5a_datasystem.PARA_VER)
        _host.PAR_SetParameter(_sysParam(paramIndex.DCU_VER).No, _sysParam(paramIndex.DCU_VER).Data, _l5a_datasystem.PARA_VER)
        _host.PAR_SetParameter(_sysParam(paramIndex.ECU_VER_E1).No, _sysParam(paramIndex.ECU_VER_E1).Data, _l5a_datasystem.PARA_VER)
        _host.PAR_SetParameter(_sysParam(paramIndex.ECU_VER_E2).No, _sysParam(paramIndex.ECU_VER_E2).Data, _l5a_datasystem.PARA_VER)
        _host.PAR_SetParameter(_sysParam(paramIndex.ECU_VER_E3).No, _sysParam(paramIndex.ECU_VER_E3).Data, _l5a_datasystem.PARA_VER)
        _host.PAR_SetParameter(_sysParam(paramIndex.ECU_VER_E4).No, _sysParam(paramIndex.ECU_VER_E4).Data, _l5a_datasystem.PARA_VER)

        _host.PAR_SetParameter(_sysParam(paramIndex.SYS_HVER).No, _sysParam(paramIndex.SYS_HVER).Data, _l5a_datasystem.PARA_VER)


        ' Written last, so the grid value of LADDER_SELECT replaces the "0" forced above whenever
        ' CTLMD changed.
        _host.PAR_SetParameter(_sysParam(paramIndex.LADDER_SELECT).No, _sysParam(paramIndex.LADDER_SELECT).Data, _l5a_datasystem.PARA_VER)
    End Sub


    ''' <summary>
    ''' Deletes a fixed range of program patterns, then clears the segment JC parameter of every
    ''' used segment in the patterns below that range.
    ''' </summary>
    Private Sub DeleteUP_Pattern()
        Dim startindex As Integer = 3
        Dim endindex As Integer = 4

        ' The default range is patterns 3 to 4. When the selected DLL series is 3, the range
        ' becomes 31 to 99.
        If _l5aProperty.SelectedDLLSeries = 3 Then
            '34 series
            startindex = 31
            endindex = 99

        End If
        For index As Integer = startindex To endindex
            Host.DeletePattern(index, False, False)
        Next

        Dim SEG_JC_PNO As Integer = 0
        ' Flgs(i) tells whether pattern i+1 is in use. The arguments 0, 0 and the parameter
        ' version are passed as given.
        Dim Flgs() As Boolean = Host.GetPTN_USE(_l5a_datasystem.PARA_VER, 0, 0)
        ' Nothing assigned to an Integer is 0.
        Dim maxseg As Integer = Nothing
        Host.PAR_GetParameterNoByName("PNO_SEG_JC", SEG_JC_PNO, _l5a_datasystem.PARA_VER, IL5A_Host.DLLType.None)
        For i As Integer = 0 To Flgs.Length - 1
            ' Stops at the first pattern number inside the deleted range. In the default case, i
            ' runs 0 and 1 (patterns 1 and 2) and exits at i=2 because 3>=3. For series 3 it
            ' covers patterns 1 to 30.
            If (i + 1) >= startindex Then
                Exit For
            End If
            If Flgs(i) = True Then
                'Get Max Seg
                maxseg = Host.GetPTN_USE_SEG(_l5a_datasystem.PARA_VER, (i + 1))
                For j As Integer = 1 To maxseg
                    ' Sets segment JC to "0" for pattern i+1, segments 1 to maxseg. A pattern
                    ' reporting 0 used segments gets no writes.
                    Host.PTN_SetParameter(SEG_JC_PNO, 0.ToString, _l5a_datasystem.PARA_VER, 0, (i + 1), j)
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Selects the STD or DTL radio button and decides which labels and grids are visible from the
    ''' loaded code type or, when none is loaded, from the form properties.
    ''' </summary>
    Public Sub ChangeSYS_MSTYPE()
        Dim IsVisible As Boolean = False

        ' Both data systems at -1 means no code type has been loaded. Only in this branch can the
        ' radio buttons become visible, and only when the property type is DTL.
        If _l5a_datasystem.SYS_MSTYPE = -1 And _neptune_l5adatasystem.SYS_MSTYPE = -1 Then
            IsVisible = _l5aProperty.SYS_MSTYPE = CodeType.DTL
            If _l5aProperty.SYS_MSTYPE = CodeType.STD Then
                RadioButtonSTD.Checked = True
            Else
                ' With a DTL property, the earlier PreviousMSTYPE still picks the initial
                ' selection, so STD can be preselected even though DTL is allowed.
                If _l5aProperty.PreviousMSTYPE = CodeType.STD Then
                    RadioButtonSTD.Checked = True
                Else
                    RadioButtonDTL.Checked = True
                End If
            End If
        Else
            ' The local data system wins; the neptune data system is used only when the local one
            ' is -1.
            Dim mstype As Integer = _l5a_datasystem.SYS_MSTYPE
            If mstype = -1 Then
                mstype = _neptune_l5adatasystem.SYS_MSTYPE
            End If

            ' Any value other than STD selects DTL. For example, local -1 with neptune 1 selects
            ' DTL, and IsVisible stays False.
            If mstype = CodeType.STD Then
                RadioButtonSTD.Checked = True
            Else
                RadioButtonDTL.Checked = True
            End If
        End If

        RadioButtonSTD.Visible = IsVisible
        RadioButtonDTL.Visible = IsVisible
        ' With the buttons hidden, only the label and grid of the checked type are shown. With
        ' them visible, both grids and both labels are shown.
        If IsVisible = False Then
            LabelSTD.Visible = RadioButtonSTD.Checked
            DataGridViewSTD.Visible = RadioButtonSTD.Checked

            LabelDTL.Visible = RadioButtonDTL.Checked
            DataGridViewDTL.Visible = RadioButtonDTL.Checked
        Else
            LabelSTD.Visible = True
            DataGridViewSTD.Visible = True

            LabelDTL.Visible = True
            DataGridViewDTL.Visible = True
        End If
    End Sub

    Public Sub ChangeImeMode()
    End Sub

    '---------------------------------------------------------------------------------------
    ' Purpose   : 		RowIndex = -1 
    ' Parameters: 		
    '---------------------------------------------------------------------------------------
    Private Sub DataGridView_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal NotMustInputCoulum() As Integer)
        ' Only header cells (row -1) are custom-painted. Headers with no value or whose column is
        ' listed in NotMustInputCoulum fall through to default painting.
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        If e.RowIndex = -1 Then
            If IsNothing(e.Value) = True Then
                Exit Sub
            End If

            If IsNothing(NotMustInputCoulum) = False Then
                For i As Integer = 0 To NotMustInputCoulum.Length - 1
                    If (e.ColumnIndex = NotMustInputCoulum(i)) Then
                        Exit Sub
                    End If
                Next i
            End If


            Dim brush As SolidBrush = New SolidBrush(Color.Red)
            ' Paints the whole header normally first, so the red "*" below is drawn on top of the
            ' usual text and background.
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            ' Measures "*" with the column's own header font when it has one, otherwise with the
            ' grid's default header font.
            Dim stringSize As Size = TextRenderer.MeasureText("*", CType(IIf(IsNothing(dgv.Columns.Item(e.ColumnIndex).HeaderCell.Style.Font), dgv.ColumnHeadersDefaultCellStyle.Font, dgv.Columns.Item(e.ColumnIndex).HeaderCell.Style.Font), Font))
            ' Centres vertically. For example, a cell at Y=0 with height 22 and a star 14 high
            ' gives posY = 0 + (22-14)/2 = 4.
            Dim posY As Single = e.CellBounds.Y + ((e.CellBounds.Height - stringSize.Height) / 2)
            Dim rectPos As RectangleF = New RectangleF(e.CellBounds.X, posY, e.CellBounds.Width, posY + stringSize.Height)
            ' With GenericDefault formatting the star is drawn from the top-left of the rectangle,
            ' at the cell's left edge.
            e.Graphics.DrawString("*", e.CellStyle.Font, brush, rectPos, StringFormat.GenericDefault)
            brush.Dispose()

            ' Marks the cell as painted so the grid does not paint over the asterisk.
            e.Handled = True
        End If
    End Sub
#Region "Validated"
    ''' <summary>
    ''' param is indexed by grid column, so the table passed in must line up with the grid's
    ''' columns.
    ''' </summary>
    Private Sub DataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs, ByVal param() As TS_PARAMETER_TABLE)
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim intDataTypeIP As Integer = 0
        ' Edits made while the grid is being filled are not validated or stored.
        If _InitSetting = True Then
            Exit Sub
        End If

        _ExistMessage = False

        Select Case param(e.ColumnIndex).ParaType
            Case TS_PARAMETER_TABLE.DataTypes.CBO_IN_SEL
                ' Changes to combo columns are checked only once system data exists; before that,
                ' any selection is stored directly.
                If _l5aStatus.HasSystemdata Then
                    If sender.Equals(DataGridViewDTL) Then
                        If CheckSysCodeType_DTL(sender, e, param(e.ColumnIndex), _tmp_mscodeDTL(e.ColumnIndex)) = False Then
                            ' A refused change is reverted with CancelEdit instead of setting
                            ' e.Cancel, so the old value returns and the cell does not keep focus.
                            dgv.CancelEdit()
                            _ExistMessage = False
                            Exit Sub
                        End If
                    Else
                        If CheckSysCodeType_STD(sender, e, param(e.ColumnIndex), _tmp_mscodeSTD(e.ColumnIndex)) = False Then
                            dgv.CancelEdit()
                            _ExistMessage = False
                            Exit Sub
                        End If
                    End If
                End If
                ' Stores the selection value matching the displayed text, as a string, rather than
                ' the display text itself.
                param(e.ColumnIndex).Data = param(e.ColumnIndex).GetSelectionValue(e.FormattedValue.ToString()).ToString
            Case Else
                ' Every non-combo column goes through SYS_TOKU_InputCheck. Accepted text is stored
                ' resized to the column's DataSize.
                If SYS_TOKU_InputCheck(e.FormattedValue.ToString) = True Then
                    param(e.ColumnIndex).Data = ResizeStringdata(e.FormattedValue.ToString, param(e.ColumnIndex).DataSize)
                Else
                    ' Rejected text keeps the cell in edit through e.Cancel, shows the
                    ' invalid-data message, and reverts the edit.
                    e.Cancel = True
                    _host.NeptuneMsgBox(My.Resources.MSG_N_INVALID_DATA, MsgBoxStyle.Exclamation)
                    dgv.CancelEdit()
                    Exit Sub
                End If
        End Select

    End Sub
    '---------------------------------------------------------------------------------------
    ' Purpose   : 		if user don't change SYSCODE_STD , here will check it and run the next method
    ' Parameters: 		
    '---------------------------------------------------------------------------------------
    Private Function CheckSysCodeType_STD(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs, _
                                          ByVal Param As TS_PARAMETER_TABLE, _
                                          ByVal tempParam As TS_PARAMETER_TABLE) As Boolean
        ' Returns False to refuse the new selection and True to accept it. It compares three
        ' values: the snapshot taken before editing, the currently stored value, and the newly
        ' chosen one.
        Dim formattedvalue As Integer = 0
        ' Despite its name, this holds Param.Data, the value last accepted into the table, not the
        ' snapshot.
        Dim MSG_tempParam As String = 0
        Dim message As String = My.Resources.MSG_Q_CHANGE_MSTYPE
        Dim MSG_Param As String = String.Empty
        Dim MSG_PARA As String = String.Empty
        MSG_tempParam = Param.Data
        Dim tempParamData As String = tempParam.Data
        ' Converts the chosen display text to its integer selection code.
        formattedvalue = Param.GetSelectionValue(e.FormattedValue.ToString())
        Dim currentDLLType As IL5A_Host.DLLType = convertSeriesToDLLType(cboSeries.Text)
        ' Choosing the snapshot value again is accepted without any prompt.
        If tempParamData.Equals(formattedvalue.ToString) = False Then

            ' Re-selecting the value already stored is also accepted silently. Only a third,
            ' different value reaches the prompts.
            If MSG_tempParam.Equals(formattedvalue.ToString) Then
                Return True
            Else
                _ExistMessage = True
                Select Case e.ColumnIndex
                    ' The prompt lists the parameters this change affects. For example, UT5x0
                    ' appends ", BAR2", while UT3x0 and UT3xA use the shorter list without BAR1.
                    Case 2 'TYPE 1
                        MSG_PARA = "CNT, OT.H, OT.L, SC, OH, OL, HYS, DB, BAR1"
                        Select Case currentDLLType
                            Case IL5A_Host.DLLType.UT5x0
                                MSG_PARA = MSG_PARA + ", BAR2"
                            Case IL5A_Host.DLLType.UT3x0, _
                                IL5A_Host.DLLType.UT3xA
                                MSG_PARA = "CNT, OT.H, OT.L, SC, OH, OL, HYS, DB"
                        End Select

                        ' "@PARA@" in the resource text is replaced with the parameter list.
                        MSG_Param = message.Replace("@PARA@", MSG_PARA)
                        If Host.NeptuneMsgBox(MSG_Param, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = vbNo Then
                            Return False
                        End If
                        Return True

                    ' TYPE3 changes are decided entirely by checksyscodetype_STD_SYS_TYPE3.
                    Case 4 ' TYPE 3
                        MSG_PARA = String.Empty
                        If True = checksyscodetype_STD_SYS_TYPE3(tempParamData, formattedvalue) Then
                            Return True
                        Else
                            Return False
                        End If
                    ' Always asks about LANG. A new value of 0 then also asks about UNI and P.UNI;
                    ' any other value is passed to check_SYS_GUIDE_UT3_R10203Later. A No at any
                    ' step refuses the change.
                    Case 5
                        MSG_PARA = "LANG"
                        MSG_Param = message.Replace("@PARA@", MSG_PARA)
                        If Host.NeptuneMsgBox(MSG_Param, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = vbNo Then
                            Return False
                        End If
                        If formattedvalue = 0 Then
                            MSG_PARA = "UNI, P.UNI"
                            MSG_Param = message.Replace("@PARA@", MSG_PARA)
                            If Host.NeptuneMsgBox(MSG_Param, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = vbNo Then
                                Return False
                            End If

                        Else
                            If Not check_SYS_GUIDE_UT3_R10203Later(tempParamData, formattedvalue) Then
                                Return False
                            End If
                        End If
                        Return True
                    Case 9 ' PARA 'IN_E1
                        ' Prompts only for a change from snapshot "1" to 0; every other change in
                        ' this column is accepted silently.
                        If tempParamData.Equals("1") And formattedvalue = 0 Then
                            MSG_PARA = "IN_E1"
                            MSG_Param = message.Replace("@PARA@", MSG_PARA)
                            If Host.NeptuneMsgBox(MSG_Param, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = vbNo Then
                                Return False
                            End If
                        End If
                        Return True
                    ' Every change in this column asks about FREQ.
                    Case 13
                        MSG_PARA = "FREQ"
                        MSG_Param = message.Replace("@PARA@", MSG_PARA)
                        If Host.NeptuneMsgBox(MSG_Param, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = vbNo Then
                            Return False
                        End If
                        Return True
                    Case 17
                        ' Only a change from snapshot "1" to 0 is checked; other changes are
                        ' accepted.
                        If tempParamData.Equals("1") And formattedvalue = 0 Then
                            Dim maxSeginfomation As Integer = 0
                            Dim maxsegarea As Integer = 0
                            maxSeginfomation = Host.GetPTN_MAX_SEG(_l5a_datasystem.PARA_VER, 1, IL5A_Host.DLLType.None)

                            ' UT3x0 allows 300 used segments across patterns 1 to 30. Every other
                            ' series allows 20 across patterns 1 and 2.
                            If currentDLLType = IL5A_Host.DLLType.UT3x0 Then
                                MSG_PARA = "PTNO.31 - PTNO.99, JC"
                                maxSeginfomation = 300
                                maxsegarea = 30
                            Else
                                MSG_PARA = "PTNO.3, PTNO.4, JC"
                                maxSeginfomation = 20
                                maxsegarea = 2
                            End If
                            MSG_Param = message.Replace("@PARA@", MSG_PARA)
                            Dim ans As MsgBoxResult = Host.NeptuneMsgBox(MSG_Param, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo))

                            If ans = MsgBoxResult.No Then
                                Return False
                            Else
                                Dim usesegcount As Integer = 0
                                For index As Integer = 1 To maxsegarea
                                    usesegcount += Host.GetPTN_USE_SEG(_l5a_datasystem.PARA_VER, index)
                                Next
                                ' Strictly greater fails. For example, outside UT3x0, 12 and 10
                                ' used segments give 22 > 20, so an error is shown and the change
                                ' refused; exactly 20 is accepted.
                                If usesegcount > maxSeginfomation Then
                                    Host.NeptuneMsgBox(My.Resources.MSG_N_SYS_PROG_CHECK_NG, MsgBoxStyle.Exclamation)
                                    Return False
                                End If
                            End If
                        End If
                        Return True
                End Select
                ' Reached only by columns without a Case above, which are accepted after the
                ' message flag is cleared.
                _ExistMessage = False
            End If
        End If
        Return True
    End Function
#End Region
End Class
