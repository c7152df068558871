' Builds the model-code strings shown for the system data, and sets which menus and toolbar
' buttons are enabled, visible or checked. GetMSCodeString and GetCTLMDString resolve numeric
' fields to display names through GetSelectionNameByKeyName, which looks them up in option tables
' obtained from PAR_GetALLSelectionNamesByName. The per-menu methods decide each item's state from
' several inputs: the monitor flag or _monitorStatus, the active MDI child (through IsActiveForm),
' whether system data is loaded (_l5aStatus.HasSystemdata), and the pluginLAD and pluginLLP
' plugins. ExecProgramCheckForCommunication switches pluginLAD's ProgramCheckAction around a
' program check before communication, then restores the message-showing setting.
Imports System.IO

Imports ExceptionHandler

Partial Public Class MDIParent
    Inherits Form
    Implements L5A_MNG.IL5A_Host


    ''' <summary>
    ''' 小数点記号を現在のカルチャの小数点記号に置き換えます
    ''' </summary>
    ''' <param name="DataValue">値</param>
    ''' <param name="lcid">ロケールID</param>
    ''' <param name="decimalseparator">置き換える小数点記号</param>
    ''' <returns>置き換え後の値</returns>
    ''' <remarks></remarks>
    Private Function ExGlobalNumberToPeriodNumber(ByVal DataValue As String, ByVal lcid As Integer, ByVal decimalseparator As String) As String
        ' Every occurrence of decimalseparator is replaced by the current culture's separator; for
        ' example "1,5" with "," under a culture using "." becomes "1.5".
        Return DataValue.Replace(decimalseparator, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
    End Function

    ''' <summary>
    ''' 機種に応じたコードの表示(在庫管理用コードは除く)
    ''' </summary>
    ''' <param name="systemData">システムデータ</param>
    ''' <returns>機種に応じた在庫管理用コード以外のコード表示</returns>
    ''' <remarks>機種に応じたコードの表示(在庫管理用コードは除く)</remarks>
    Public Function GetCTLMDString(ByVal systemData As L5A_MNG.IL5A_Host.L5A_DataSystem) As String Implements L5A_MNG.IL5A_Host.GetCTLMDString
        ' The series type comes from the model and SYS_TYPE1, and selects which DLL's option
        ' tables the lookup uses.
        Dim dllType As L5A_MNG.IL5A_Host.DLLType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(systemData.GetModel(), systemData.GetSYS_TYPE1())

        ' With AddSlash and isNone both False, a value whose name is the initial label gives an
        ' empty string, as does a value with no match.
        Return GetSelectionNameByKeyName("PNO_CTLMD", systemData.CTLMD, systemData.PARA_VER, False, False, dllType)
    End Function

    ''' <summary>
    ''' 機種に応じたコードの表示
    ''' </summary>
    ''' <param name="systemData">システムデータ</param>
    ''' <returns>機種に応じたコードの表示</returns>
    ''' <remarks>機種に応じたコードの表示</remarks>
    Public Function GetMSCodeString(ByVal systemData As L5A_MNG.IL5A_Host.L5A_DataSystem) As String Implements L5A_MNG.IL5A_Host.GetMSCodeString
        Dim MS_display_string As String = String.Empty
        ' Starts as -1 and is replaced in both branches by the series type of the STD or DTL
        ' model.
        Dim dllType As L5A_MNG.IL5A_Host.DLLType = -1
        ' A SYS_MSTYPE of zero reads the SYSCODE_STD fields; any other value reads SYSCODE_DTL,
        ' whose segment layout differs.
        If systemData.SYS_MSTYPE = 0 Then
            'STDタイプの場合
            dllType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(systemData.SYSCODE_STD.SYS_MODEL, systemData.GetSYS_TYPE1())
            ' The string is built in a fixed order: MODEL "-" TYPE1 TYPE2 TYPE3 "-" GUIDE FIXED.
            ' For example, if the names resolve to M, 1, 2, 3, G and F, the result so far is
            ' "M-123-GF". A lookup that finds nothing adds nothing, so the following segments
            ' shift left.
            MS_display_string = _
               GetSelectionNameByKeyName("PNO_SYS_MODEL", systemData.SYSCODE_STD.SYS_MODEL, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + "-"
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_TYPE1", systemData.SYSCODE_STD.SYS_TYPE1, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_TYPE2", systemData.SYSCODE_STD.SYS_TYPE2, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_TYPE3", systemData.SYSCODE_STD.SYS_TYPE3, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + "-"
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_GUIDE", systemData.SYSCODE_STD.SYS_GUIDE, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_FIXED", systemData.SYSCODE_STD.SYS_FIXED1, systemData.PARA_VER, False, False, dllType)

            ' The model 2 / TYPE1 6 combination gets a REMOTE_AI segment followed by a literal "N"
            ' instead of "-00". The same pair also adds RET, AL and PT further down.
            If systemData.SYSCODE_STD.SYS_MODEL = 2 And systemData.SYSCODE_STD.SYS_TYPE1 = 6 Then
                MS_display_string = MS_display_string + "-"
                MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_REMOTE_AI", systemData.SYSCODE_STD.SYS_REMOTE_AI, systemData.PARA_VER, False, False, dllType)
                MS_display_string = MS_display_string + "N"
            Else

                ' Models 4 and 5 get no "-00". For every other model the example becomes
                ' "M-123-GF-00".
                If Not (systemData.SYSCODE_STD.SYS_MODEL = 5 Or systemData.SYSCODE_STD.SYS_MODEL = 4) Then   '参考マニュアル対応 LLS = 5, TLS = 4
                    MS_display_string = MS_display_string + "-00"
                End If
            End If
            ' AddSlash is True from here on, so each option that resolves to a name adds "/name",
            ' for example "/R". An option with no match, or one that resolves to the initial
            ' label, adds nothing at all, not even the slash.
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_RSPDI", systemData.SYSCODE_STD.SYS_RSPDI, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_LPS", systemData.SYSCODE_STD.SYS_LPS, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_PWR", systemData.SYSCODE_STD.SYS_PWR, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_TREAT", systemData.SYSCODE_STD.SYS_TREAT, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_HBA", systemData.SYSCODE_STD.SYS_HBA, systemData.PARA_VER, True, False, dllType)

            ' Only model 10 carries the CP option.
            If systemData.SYSCODE_STD.SYS_MODEL = 10 Then
                MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_CP", systemData.SYSCODE_STD.SYS_CP, systemData.PARA_VER, True, False, dllType)
            End If

            ' SYS_TOKU is appended verbatim after "/" without a table lookup. This is why RET, AL
            ' and PT for model 2 / TYPE1 6 follow it rather than precede it.
            If Not String.IsNullOrEmpty(systemData.SYSCODE_STD.SYS_TOKU) Then
                MS_display_string = MS_display_string & "/" & systemData.SYSCODE_STD.SYS_TOKU
            End If

            If systemData.SYSCODE_STD.SYS_MODEL = 2 And systemData.SYSCODE_STD.SYS_TYPE1 = 6 Then
                MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_RET", systemData.SYSCODE_STD.SYS_RET, systemData.PARA_VER, True, False, dllType)
                MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_AL", systemData.SYSCODE_STD.SYS_AL, systemData.PARA_VER, True, False, dllType)
                MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_PT", systemData.SYSCODE_STD.SYS_PT, systemData.PARA_VER, True, False, dllType)
            End If

            '********************************************************************************************************
            '機種タイプ毎の処理
            '********************************************************************************************************
            Select Case dllType
                ' The trailing spare segments depend on the series type rather than the model
                ' number. LL50-class and other series add MDL only, while the later series adds
                ' MDL and RSP.
                Case L5A_MNG.IL5A_Host.DLLType.ULTIMAX_F3, L5A_MNG.IL5A_Host.DLLType.OTHER
                    '予備(LL50)/他機種(UGS,TYT,NEW,それ以外)
                    MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_MDL", systemData.SYSCODE_STD.SYS_MDL, systemData.PARA_VER, True, False, dllType)

                Case L5A_MNG.IL5A_Host.DLLType.ULTIMAX_F4_UP
                    '予備(UMSH以降)
                    MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_MDL", systemData.SYSCODE_STD.SYS_MDL, systemData.PARA_VER, True, False, dllType)
                    MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_RSP", systemData.SYSCODE_STD.SYS_RSP, systemData.PARA_VER, True, False, dllType)

                ' These series add no trailing segment.
                Case L5A_MNG.IL5A_Host.DLLType.PMSP_LLJ, L5A_MNG.IL5A_Host.DLLType.ILS_LLH, L5A_MNG.IL5A_Host.DLLType.LLM_H, L5A_MNG.IL5A_Host.DLLType.LRZ
                    '予備(プラテムスパー、ILS、LLM,LRZ)

                Case L5A_MNG.IL5A_Host.DLLType.UPA, L5A_MNG.IL5A_Host.DLLType.UFP
                    '予備(UP,MOD)
                    MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_PROG", systemData.SYSCODE_STD.SYS_PROG, systemData.PARA_VER, True, False, dllType)

                ' Includes the -1 case, when GetSeriesByModel returns a type not listed above.
                Case Else
                    '何もしない

            End Select
        Else
            '********************************************************************************************************
            'DTLタイプの場合
            '********************************************************************************************************
            dllType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(systemData.SYSCODE_DTL.SYS_MODEL, systemData.GetSYS_TYPE1())

            ' The DTL layout has no model-specific branches. It is always MODEL "-" TYPE1..3 "-"
            ' GUIDE FIXED "-" OUTPUT1 OUTPUT2, followed by slash-prefixed options and then TOKU.
            MS_display_string = _
               GetSelectionNameByKeyName("PNO_SYS_MODEL", systemData.SYSCODE_DTL.SYS_MODEL, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + "-"
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_TYPE1", systemData.SYSCODE_DTL.SYS_TYPE1, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_TYPE2", systemData.SYSCODE_DTL.SYS_TYPE2, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_TYPE3", systemData.SYSCODE_DTL.SYS_TYPE3, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + "-"
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_GUIDE", systemData.SYSCODE_DTL.SYS_GUIDE, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_FIXED", systemData.SYSCODE_DTL.SYS_FIXED, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + "-"
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_OUTPUT1", systemData.SYSCODE_DTL.SYS_OUTPUT1, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_OUTPUT2", systemData.SYSCODE_DTL.SYS_OUTPUT2, systemData.PARA_VER, False, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_PWR", systemData.SYSCODE_DTL.SYS_PWR, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_TREAT", systemData.SYSCODE_DTL.SYS_TREAT, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_HBA", systemData.SYSCODE_DTL.SYS_HBA, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_RET", systemData.SYSCODE_DTL.SYS_RET, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_E1", systemData.SYSCODE_DTL.SYS_E1, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_E2", systemData.SYSCODE_DTL.SYS_E2, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_E3", systemData.SYSCODE_DTL.SYS_E3, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_E4", systemData.SYSCODE_DTL.SYS_E4, systemData.PARA_VER, True, False, dllType)
            MS_display_string = MS_display_string + GetSelectionNameByKeyName("PNO_SYS_PROG", systemData.SYSCODE_DTL.SYS_PROG, systemData.PARA_VER, True, False, dllType)

            If Not String.IsNullOrEmpty(systemData.SYSCODE_DTL.SYS_TOKU) Then
                MS_display_string = MS_display_string & "/" & systemData.SYSCODE_DTL.SYS_TOKU
            End If

        End If

        ' Returns an empty string when every lookup fails and SYS_TOKU is empty, apart from the
        ' literal "-" separators, which are always present.
        Return MS_display_string
    End Function


    ''' <summary>
    ''' キー名に該当するパラメータ名のリストを返します
    ''' </summary>
    ''' <param name="KeyName">キー名CのKey非変換群のみ指定可能</param>
    ''' <param name="Value">値</param>
    ''' <param name="DLLVersion">[in][省略可能]キャッシュを参照する場合のVersion</param>
    ''' <param name="AddSlash">「/」追加オプション（省略又はFalseなら 「/」を追加しない　Trueなら追加）</param>
    ''' <param name="isNone">[in][省略可能]「なし」を返す為のオプション</param>
    ''' <param name="dllType">[in][省略可能]取得対象DLLの種類</param>
    ''' <returns>キー名リスト</returns>
    ''' <remarks></remarks>
    Public Function GetSelectionNameByKeyName(ByVal KeyName As String, ByVal Value As Integer, Optional ByVal DLLVersion As String = "",
                                              Optional ByVal AddSlash As Boolean = False, Optional isNone As Boolean = False,
                                              Optional dllType As L5A_MNG.IL5A_Host.DLLType = -1) As String Implements L5A_MNG.IL5A_Host.GetSelectionNameByKeyName
        ' The selection table is filled by reference through PAR_GetALLSelectionNamesByName.
        ' DLLVersion and dllType pick which table is used.
        Dim _SelectionItem As L5A_MNG.IL5A_Host.SelectionItem()
        Dim dbinitintflag As Integer = 0
        _SelectionItem = Nothing
        Dim result As String = String.Empty

        ' A failed table fetch gives an empty string rather than an exception, so callers
        ' concatenate the result without checking it.
        If Not PAR_GetALLSelectionNamesByName(KeyName, _SelectionItem, DLLVersion, True, dllType) Then
            Return String.Empty
        End If

        ' Also covers a fetch that reports success but leaves the array unset.
        If IsNothing(_SelectionItem) Then
            Return String.Empty
        End If

        '********************************************************************************************************
        'その他
        '********************************************************************************************************
        Dim docount As Integer
        ' The scan is linear, and only the first entry whose Value matches is used. Any later
        ' duplicates of the same value are ignored.
        For docount = 0 To _SelectionItem.Length - 1
            ' With no matching entry the loop ends with result still empty. With AddSlash True,
            ' the "/" is added only after a match, so no bare slash is ever returned.
            If _SelectionItem(docount).Value = Value Then
                '「(Initial)」の名称かつisNone指定なし なら ブランクを返す
                If _SelectionItem(docount).Item.Equals(DEBUGLABEL_PARAVER_INIT, StringComparison.CurrentCultureIgnoreCase) And (isNone = False) Then
                    'ブランクを返す
                    Exit For
                Else
                    ' For example, Value 3 matching an entry named "X" returns "/X" with AddSlash
                    ' True and "X" otherwise.
                    If AddSlash = True Then
                        result = "/"
                    End If
                    result = result & _SelectionItem(docount).Item
                    Exit For
                End If
            End If
        Next

        ' The initial label is compared ignoring case under the current culture. It is returned as
        ' text only when isNone is True.
        Return result

    End Function


    ''' <summary>
    ''' 通信関連(ロギング以外)でプログラムチェックが必要な場合にチェックを実施
    ''' </summary>
    ''' <param name="CommunicationDialogType">処理内容</param>
    ''' <returns>True:プログラムチェックOK False:プログラムチェックNG</returns>
    ''' <remarks></remarks>
    Private Function ExecProgramCheckForCommunication(ByVal CommunicationDialogType As CommunicationDialog.CommunicationDialogType) As Boolean
        ' When the ladder plugin is not running, no check is made and the method returns True.
        If pluginLAD.IsExecute = True Then
            ' This check-and-list action without messages applies during the check. It is restored
            ' to the message-showing setting afterwards.
            SetProgramCheckAction(L5A_MNG.IL5A_Host.ProgramCheckForAction.WithoutMessageCheckAndList)
            Select Case CommunicationDialogType
                ' Only uploads, downloads and parameter comparison need the ladder program
                ' checked. All other dialog types pass through without a check.
                Case CommunicationDialog.CommunicationDialogType.Upload_All,
                     CommunicationDialog.CommunicationDialogType.Upload_Ladder,
                     CommunicationDialog.CommunicationDialogType.Download_All,
                     CommunicationDialog.CommunicationDialogType.Download_Ladder,
                     CommunicationDialog.CommunicationDialogType.Compare_Parameter
                    ' A parameter comparison uses the variant with a list instead.
                    If CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Compare_Parameter Then
                        SetProgramCheckAction(L5A_MNG.IL5A_Host.ProgramCheckForAction.WithoutMessageCheckWithList)
                    End If
                    'プログラムチェック実施
                    If pluginLAD.UpdateData(False, False) = False Then
                        ' This early return skips the reset below, so a caller receiving False
                        ' finds ProgramCheckAction still at the value set above.
                        Return False
                    End If
                Case Else
                    '動作無し
            End Select
            ' Put back after the check so later program checks outside communication show their
            ' messages again.
            SetProgramCheckAction(L5A_MNG.IL5A_Host.ProgramCheckForAction.WithMessageCheckAndList)
        End If
        Return True
    End Function

    ''' <summary>
    ''' プログラムチェック実施状態の設定
    ''' </summary>
    ''' <param name="status">プログラムチェックの状態</param>
    ''' <remarks></remarks>
    Private Sub SetProgramCheckAction(ByVal status As L5A_MNG.IL5A_Host.ProgramCheckForAction)
        ' The action is stored on the plugin only while it is running. Otherwise the call has no
        ' effect.
        If pluginLAD.IsExecute = True Then
            pluginLAD.ProgramCheckAction = status
        End If
    End Sub

    ''' <summary>
    ''' メニューバーのコントロールに設定されている使用可否を設定します
    ''' </summary>
    ''' <param name="enabled">使用可否</param>
    ''' <remarks></remarks>
    Private Sub MenubarItemEnabled(ByVal enabled As Boolean)
        ' Only the top-level menu entries are changed. The enabled state of their drop-down items
        ' is left as it is.
        For Each menuBar As ToolStripItem In MenuStrip.Items
            menuBar.Enabled = enabled
        Next
    End Sub

    ''' <summary>
    ''' ツールバーのコントロールに設定されている使用可否を設定します
    ''' </summary>
    ''' <param name="enabled">使用可否</param>
    ''' <remarks></remarks>
    Private Sub ToolbarItemEnabled(ByVal enabled As Boolean)
        ' Both the strip itself and each item are set, so re-enabling the strip also re-enables
        ' every button.
        ToolStrip.Enabled = enabled

        For Each tool As ToolStripItem In ToolStrip.Items
            tool.Enabled = enabled

        Next
    End Sub

    ''' <summary>
    ''' 指定した種類の画面が開かれているかチェックします
    ''' </summary>
    ''' <param name="type">チェックする画面の種類</param>
    ''' <returns>True,該当画面が開かれている</returns>
    ''' <remarks></remarks>
    Private Function IsActiveForm(ByVal type As FormType) As Boolean
        Dim result As Boolean = False
        Dim formName As String = String.Empty

        ' Maps the FormType to the Name of the MDI child form used for that screen. The comparison
        ' below is ordinal and case-sensitive, so these strings must match the forms' Name
        ' property exactly.
        Select Case type
            Case FormType.SystemData
                formName = "SystemdataForm"
            Case FormType.Parameter
                formName = "ParameterForm"
            Case FormType.Ladder
                formName = "LadderForm"
            Case FormType.ConstValue
                formName = "ConstValueSetForm"
            Case FormType.RegisterTuuning
                formName = "RegisterTuning"
            Case FormType.FileInfo
                formName = "FileInfoForm"
            Case FormType.ProgramPattern
                formName = "StepForm"
            Case FormType.CustomDisp
                formName = "CustomDisp"
        End Select

        Dim activeForm As String = String.Empty
        ' Only the active child is tested. A matching form that is open but not active gives
        ' False.
        If Not ActiveMdiChild Is Nothing Then
            activeForm = ActiveMdiChild.Name
        End If

        If formName.Equals(activeForm) Then
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Exposes the register window menu's check state to the plugins through the host interface.
    ''' </summary>
    Public Function GetRegisterMenuChecked() As Boolean Implements L5A_MNG.IL5A_Host.GetRegisterMenuChecked
        Return RegisterWindowToolStripMenuItem.Checked
    End Function

    ''' <summary>
    ''' Lets a plugin set the check mark. The check mark is not tied to the menu's enabled state.
    ''' </summary>
    Public Sub SetRegisterMenuChecked(ByVal checked As Boolean) Implements L5A_MNG.IL5A_Host.SetRegisterMenuChecked
        RegisterWindowToolStripMenuItem.Checked = checked
    End Sub


    ''' <summary>ファイルメニューコントロールの使用可否を設定します（個別制御）</summary>
    ''' <param name="enabled"> 設定したい使用可否</param>
    ''' <param name="monitorOrWizardFlag"> 設定する使用可否</param>
    ''' <remarks></remarks>
    Private Sub FileMenuItemEnabled(ByVal enabled As Boolean, ByVal monitorOrWizardFlag As Boolean)
        ' ファイルメニューアイテムを使用可に設定する
        For Each fileMenuItem As ToolStripItem In FileMenu.DropDownItems
            ' Everything starts enabled, so any item not named below stays enabled in the offline
            ' branch.
            fileMenuItem.Enabled = True
        Next

        ' Trend-data saving starts disabled. The monitor/wizard branch overrides this through its
        ' loop; the offline branch leaves it disabled.
        SaveTrendDataToolStripMenuItem.Enabled = False

        ' In monitor or wizard mode every file item follows enabled, with Exit forced on so the
        ' application can always be closed.
        If monitorOrWizardFlag Then
            For Each fileMenuItem As ToolStripItem In FileMenu.DropDownItems
                fileMenuItem.Enabled = enabled
            Next

            ExitToolStripMenuItem.Enabled = True
        Else
            '-----------------------------------------
            'File No関連
            '-----------------------------------------
            CloseToolStripMenuItem.Enabled = enabled
            SaveToolStripMenuItem.Enabled = enabled
            SaveAsToolStripMenuItem.Enabled = enabled
            CSVOutput_ToolStripMenuItem.Enabled = enabled
            SaveCSV_Parameter_ToolStripMenuItem.Enabled = enabled
            ' These two pattern CSV items are set again below from localEnableSw, and that later
            ' value is the one that stays.
            SaveCSV_ALLPattern_ToolStripMenuItem.Enabled = SaveCSV_Parameter_ToolStripMenuItem.Enabled
            SaveCSV_SelectPattern_ToolStripMenuItem.Enabled = SaveCSV_Parameter_ToolStripMenuItem.Enabled
            CompareFilesToolStripMenuItem.Enabled = enabled
            UserFileInformationToolStripMenuItem.Enabled = enabled
            ' Password entry is the inverse of the others: it is available only when no user file
            ' is enabled.
            UserFilePasswordToolStripMenuItem.Enabled = Not enabled
            PrintToolStripMenuItem.Enabled = enabled

            Dim localPatternSw As Boolean = False
            Dim localEnableSw As Boolean = False

            ' Pattern menus are shown and enabled only when system data is loaded and its STD
            ' model passes IsUPModel. Without system data they are hidden.
            If _l5aStatus.HasSystemdata Then
                If IsUPModel(_L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL) Then
                    localPatternSw = True
                    localEnableSw = True
                End If
            End If

            PatternOpen_ToolStripMenuItem.Visible = localPatternSw
            SaveCSV_ALLPattern_ToolStripMenuItem.Visible = localPatternSw
            SaveCSV_SelectPattern_ToolStripMenuItem.Visible = localPatternSw
            PatternSave_ToolStripMenuItem.Visible = localPatternSw

            ' The one-file and all-files sub-items copy their parent's state. This is why the
            ' parent must be set first.
            PatternOpen_ToolStripMenuItem.Enabled = localEnableSw
            FileOpen_Pattern_One_ToolStripMenuItem.Enabled = PatternOpen_ToolStripMenuItem.Enabled
            FileOpen_Pattern_All_ToolStripMenuItem.Enabled = PatternOpen_ToolStripMenuItem.Enabled


            SaveCSV_ALLPattern_ToolStripMenuItem.Enabled = localEnableSw
            SaveCSV_SelectPattern_ToolStripMenuItem.Enabled = localEnableSw


            PatternSave_ToolStripMenuItem.Enabled = localEnableSw
            FileSave_Pattern_One_ToolStripMenuItem.Enabled = PatternSave_ToolStripMenuItem.Enabled
            FileSave_Pattern_All_ToolStripMenuItem.Enabled = PatternSave_ToolStripMenuItem.Enabled

            ' Import sub-items follow the import parent.
            Dim customLEnable As Boolean = getCustomLadderMenuEnabled()

            ToolStripMenuItemCuttomLadderImport.Enabled = customLEnable
            ToolStripMenuItemImportCustomLadderFile.Enabled = ToolStripMenuItemCuttomLadderImport.Enabled
            ToolStripMenuItemImportCustomLadderDirectory.Enabled = ToolStripMenuItemCuttomLadderImport.Enabled

            ' Export also needs at least one existing custom ladder file. For example, with the
            ' menu allowed but GetListpathCustomLadderFiles returning zero entries, export stays
            ' disabled.
            Dim l_enable As Boolean = customLEnable And pluginLAD.GetListpathCustomLadderFiles(False).Count > 0
            ToolStripMenuItemCustomLadderExport.Enabled = l_enable
            ToolStripMenuItemExportCustomLadderCommand.Enabled = ToolStripMenuItemCustomLadderExport.Enabled
            ToolStripMenuItemExportCustomLadderAll.Enabled = ToolStripMenuItemCustomLadderExport.Enabled

            ' Visibility mirrors the enabled states computed above, so disabled custom ladder
            ' sub-items are hidden rather than greyed.
            SaveCSV_Parameter_ToolStripMenuItem.Visible = CSVOutput_ToolStripMenuItem.Enabled
            ToolStripMenuItemImportCustomLadderFile.Visible = ToolStripMenuItemCuttomLadderImport.Enabled
            ToolStripMenuItemImportCustomLadderDirectory.Visible = ToolStripMenuItemCuttomLadderImport.Enabled
            ToolStripMenuItemExportCustomLadderCommand.Visible = ToolStripMenuItemCustomLadderExport.Enabled
            ToolStripMenuItemExportCustomLadderAll.Visible = ToolStripMenuItemCustomLadderExport.Enabled

            Dim autoLadderSw As Boolean = False
            If _l5aStatus.HasSystemdata Then
                ' Only LADDER_USE equal to 1 enables user ladder import and export. Any other
                ' value, or no system data, disables both.
                autoLadderSw = _L5AWorkData.SystemData.LADDER_USE = 1
            End If

            ToolStripMenuItemUserLadderExport.Enabled = autoLadderSw
            ToolStripMenuItemUserLadderImport.Enabled = autoLadderSw
        End If
    End Sub

    ''' <summary>編集メニューコントロールの使用可否を設定します</summary>
    ''' <param name="enabled"> 設定したい使用可否</param>
    ''' <remarks></remarks>
    Private Sub EditMenuItemEnabled(ByVal enabled As Boolean, ByVal monitorFlag As Boolean, Optional ByVal tuuningFlag As Boolean = False)
        'モニタでチューニングは非アクティブのモニタ画面操作のため専用の制御とする
        If monitorFlag AndAlso Not tuuningFlag Then
            ' Outside tuning, monitor mode sets every edit item to the same state.
            For Each editMenuItem As ToolStripItem In EditMenu.DropDownItems
                editMenuItem.Enabled = enabled
            Next
        Else
            ' The offline path, and tuning under monitor, set Cut and Copy directly but derive
            ' Paste and Delete from other conditions.
            CutToolStripMenuItem.Enabled = enabled
            CopyToolStripMenuItem.Enabled = enabled
            ' Paste needs text on the clipboard and at least one open MDI child.
            Dim clipboardData As Boolean = My.Computer.Clipboard.ContainsText


            '-- 現在起動されている子ウィンドウ数が0の場合はクリップボード内容に関係なく「貼り付け」を「使用不可」にする

            If MdiChildren.Length <= 0 Then
                clipboardData = False
            End If

            ' For example, text on the clipboard with no child window open still leaves Paste
            ' disabled.
            PasteToolStripMenuItem.Enabled = clipboardData

            '-- 削除メニューを同一機能にする
            DeleteToolStripMenuItem.Enabled = EnabledEditDelete()
        End If
    End Sub


    ''' <summary>
    ''' 表示メニューコントロールの使用可否を設定します
    ''' </summary>
    ''' <param name="monitorFlag">監視モード時True</param>
    ''' <remarks></remarks>
    Private Sub ViewMenuItemEnabled(ByVal monitorFlag As Boolean)
        ' The toolbar toggle is unavailable during monitoring.
        ToolBarToolStripMenuItem.Enabled = Not monitorFlag
        ' The file window menu is enabled only while the file sub-window object exists.
        FileWindowToolStripMenuItem.Enabled = Not IsNothing(_subwinFileWindow)
        Dim menuEnabled As Boolean = False
        ' Enabled when the register tuning form is active during monitoring, when the parameter
        ' form is active, or when the ladder form is active offline. For example, the ladder form
        ' under monitoring leaves it disabled.
        If monitorFlag AndAlso IsActiveForm(FormType.RegisterTuuning) Then
            menuEnabled = True
        Else
            If IsActiveForm(FormType.Parameter) OrElse (Not monitorFlag AndAlso IsActiveForm(FormType.Ladder)) Then
                menuEnabled = True
            End If
        End If

        ' The custom display form enables the register window in either mode.
        If IsActiveForm(FormType.CustomDisp) Then
            menuEnabled = True
        End If

        RegisterWindowToolStripMenuItem.Enabled = menuEnabled

        menuEnabled = True
        If monitorFlag Then
            menuEnabled = False
        Else
            ' Parameter levels can be changed only offline, with the parameter or step (program
            ' pattern) form active.
            If Not (IsActiveForm(FormType.Parameter) Or IsActiveForm(FormType.ProgramPattern)) Then
                menuEnabled = False
            End If
        End If

        LevelParametersToolStripMenuItem.Enabled = menuEnabled
        ' Exactly one level is checked for LEVL_PARAMETER values 0 to 3. Any other value leaves
        ' all four unchecked.
        LevelParameterToolStripMenuItem.Checked = (_l5aProperty.LEVL_PARAMETER = 0)
        LevelEasyToolStripMenuItem.Checked = (_l5aProperty.LEVL_PARAMETER = 1)
        LevelStandardToolStripMenuItem.Checked = (_l5aProperty.LEVL_PARAMETER = 2)
        LevelProfessionalToolStripMenuItem.Checked = (_l5aProperty.LEVL_PARAMETER = 3)

        ' The command palette and command window are enabled only offline with the ladder form
        ' active.
        menuEnabled = True
        If monitorFlag Then
            menuEnabled = False
        Else
            If Not IsActiveForm(FormType.Ladder) Then
                menuEnabled = False
            End If
        End If

        CommandPaletteToolStripMenuItem.Enabled = menuEnabled
        CommandWindowToolStripMenuItem.Enabled = menuEnabled

        'モニター中のラダーモニタ画面がアクティブの場合のみ有効
        menuEnabled = False
        ' Body operation is the opposite case: it is enabled only while monitoring with the ladder
        ' form active.
        If monitorFlag AndAlso IsActiveForm(FormType.Ladder) Then
            menuEnabled = True
        End If
        BodyOperationToolStripMenuItem.Enabled = menuEnabled
    End Sub

    ''' <summary>
    ''' ツールメニューコントロールの使用可否を設定します
    ''' </summary>
    ''' <param name="enabled"></param>
    ''' <param name="monitorFlag">監視モード時True</param>
    ''' <remarks></remarks>
    Private Sub ToolMenuItemEnabled(ByVal enabled As Boolean, ByVal monitorFlag As Boolean)
        ' In monitor mode every tools item follows enabled. Disabling also clears any check mark,
        ' so no checked tool stays on while it is unavailable.
        If (monitorFlag) Then
            For Each toolsMenuItem As ToolStripItem In ToolsMenu.DropDownItems
                toolsMenuItem.Enabled = enabled

                ' Separators and other non-menu items are only enabled or disabled, never
                ' unchecked.
                If TypeOf toolsMenuItem Is ToolStripMenuItem Then
                    Dim toolMenuItem As ToolStripMenuItem = DirectCast(toolsMenuItem, ToolStripMenuItem)
                    If (Not enabled) AndAlso (toolMenuItem.Checked) Then
                        toolMenuItem.Checked = False
                    End If
                End If
            Next
        Else
            ' Offline without system data, the input-mode item is disabled. The enabled argument
            ' is overwritten here and is used only for that item.
            If Not _l5aStatus.HasSystemdata Then
                enabled = False
            End If
            '半角/全角メニューはオンライン・オフラインに関係なく常に有効にする
            InputModeToolStripMenuItem.Enabled = enabled

            ' The check mark reflects the IME-disabled status regardless of whether the item is
            ' enabled.
            InputModeToolStripMenuItem.Checked = _l5aStatus.DisableImeMode

            'カスタムラダーコマンド定義メニュー
            ToolStripMenuItemEditCustomLadderCommand.Enabled = getCustomLadderMenuEnabled()

        End If
    End Sub

    ''' <summary>通信メニューコントロールの使用可否を設定する</summary>
    ''' <param name="enabled"> 設定したい使用可否</param>
    ''' <param name="monitorFlag">監視モード時True</param>
    ''' <remarks></remarks>
    Private Sub CommunicationMenuItemEnabled(ByVal enabled As Boolean, ByVal monitorFlag As Boolean)

        ' Full upload depends only on monitor mode, not on enabled.
        AllUploadToolStripMenuItem.Enabled = Not monitorFlag

        UploadParameterToolStripMenuItem.Enabled = enabled
        UploadLadderProgramToolStripMenuItem.Enabled = enabled

        ' Step-data upload and download are shown and enabled only when enabled is True and the
        ' plugin reports the UFP or UPA series. Otherwise they are hidden.
        Dim target_DLL As L5A_MNG.IL5A_Host.DLLType = pluginLLP.GetDLLType(-1)
        'アップロードステップデータメニュー表示有無設定
        UplpadStepDataToolStripMenuItem.Visible = enabled And (target_DLL = L5A_MNG.IL5A_Host.DLLType.UFP Or target_DLL = L5A_MNG.IL5A_Host.DLLType.UPA)
        'アップロードステップデータメニュー使用可否設定
        UplpadStepDataToolStripMenuItem.Enabled = enabled And (target_DLL = L5A_MNG.IL5A_Host.DLLType.UFP Or target_DLL = L5A_MNG.IL5A_Host.DLLType.UPA)


        AllDownloadToolStripMenuItem.Enabled = enabled
        DownloadParameterToolStripMenuItem.Enabled = enabled
        DownloadLadderProgramToolStripMenuItem.Enabled = enabled
        'ダウンロードステップデータメニュー表示有無設定
        DownloadStepDataToolStripMenuItem.Visible = enabled And (target_DLL = L5A_MNG.IL5A_Host.DLLType.UFP Or target_DLL = L5A_MNG.IL5A_Host.DLLType.UPA)
        'ダウンロードステップデータメニュー使用可否設定
        DownloadStepDataToolStripMenuItem.Enabled = enabled And (target_DLL = L5A_MNG.IL5A_Host.DLLType.UFP Or target_DLL = L5A_MNG.IL5A_Host.DLLType.UPA)


        ' When enabled, the ladder upload and download items are narrowed further to system data
        ' with LADDER_USE equal to 1. This reads _L5AWorkData.SystemData directly.
        If enabled Then
            ' 機種がラダーあり対応、SystemDataがある場合
            ' システムデータの制限条件が追加された場合は個々に制限すること

            UploadLadderProgramToolStripMenuItem.Enabled = _L5AWorkData.SystemData.LADDER_USE = 1
            DownloadLadderProgramToolStripMenuItem.Enabled = _L5AWorkData.SystemData.LADDER_USE = 1
        End If

        CommunicationCompareToolStripMenuItem.Enabled = enabled


        ' Tuning is allowed only with no MDI child open. The register and ladder monitor items
        ' that follow are set from MonitorStartCheck, not from enabled.
        TuningToolStripMenuItem.Enabled = (0 = MdiChildren.Length)

        '--- レジスタモニタ

        RegisterMonitorToolStripMenuItem1.Enabled = _
            MonitorStartCheck(L5A_MNG.IL5A_Host.monitorStatus.register)

        '--- ラダープログラム表示
        LadderProgramMonitorToolStripMenuItem.Enabled = _
            MonitorStartCheck(L5A_MNG.IL5A_Host.monitorStatus.ladder)

    End Sub

    ''' <summary>
    ''' オペレーションボディコントロールの使用可否を設定します
    ''' </summary>
    ''' <param name="enabled"></param>
    ''' <remarks></remarks>
    Private Sub OperationMenuItemEnabled(ByVal enabled As Boolean)
        ' Every item in the operation menu gets the same state.
        For Each bodyOperationMenuItem As ToolStripItem In OperationMenu.DropDownItems
            bodyOperationMenuItem.Enabled = enabled
        Next
    End Sub

    ''' <summary>
    ''' ウィンドウメニューコントロールの使用可否を設定します
    ''' </summary>
    ''' <param name="enabled">使用可否</param>
    ''' <remarks></remarks>
    Private Sub WindowMenuItemEnabled(ByVal enabled As Boolean)
        ' The window arrangement and close-all items are switched together.
        CascadeToolStripMenuItem.Enabled = enabled
        TileVerticalToolStripMenuItem.Enabled = enabled
        TileHorizontalToolStripMenuItem.Enabled = enabled
        ArrangeIconsToolStripMenuItem.Enabled = enabled
        CloseAllToolStripMenuItem.Enabled = enabled
    End Sub

    ''' <summary>
    ''' With no system data loaded, the custom ladder menus are allowed.
    ''' </summary>
    Private Function getCustomLadderMenuEnabled() As Boolean
        ' CustomLadderMenuの使用可否取得
        Dim customLEnable As Boolean = Not _l5aStatus.HasSystemdata

        ' With system data loaded, the menus require the LLM_H series, LADDER_USE equal to 1 and
        ' no ladder monitor running. For example, LLM_H with LADDER_USE 0 gives False.
        If _l5aStatus.HasSystemdata Then
            customLEnable = (GetDllType(-1) = L5A_MNG.IL5A_Host.DLLType.LLM_H And
                                _L5AWorkData.SystemData.LADDER_USE = 1) And Not pluginLAD.IsMonitorExecute
        End If

        Return customLEnable
    End Function

#Region "使用可否チェック処理"

    ''' <summary>
    ''' ファイルバーを使用可能か判定し設定します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FileToolItemEnabled()
        ' Any positive _monitorStatus counts as monitoring, and New and Open are then unavailable.
        If _monitorStatus > 0 Then
            ' モニタの場合は使用不可とする
            Me.NewToolStripButton.Enabled = False
            Me.OpenToolStripButton.Enabled = False
        Else
            ' モニタ以外は使用可
            Me.NewToolStripButton.Enabled = True
            Me.OpenToolStripButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' 編集メニューとボタンの使用可否設定を行います
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EditToolbar_EnabledSetting()
        ' During monitoring all edit buttons are disabled.
        If _monitorStatus > 0 Then
            '操作禁止(ラダー以外)
            CutToolStripButton.Enabled = False
            CopyToolStripButton.Enabled = False
            PasteToolStripButton.Enabled = False

            '-- 削除ボタンの使用可否を同一機能にする
            DeleteToolStripButton.Enabled = False


            ' A _monitorStatus of 2 is passed as the tuning flag. In that case the menu uses the
            ' clipboard-based rules even though the buttons are off; other positive values disable
            ' every edit menu item.
            EditMenuItemEnabled(False, True, ((_monitorStatus = 2) OrElse False))
        Else
            Dim monitorFlag As Boolean = False

            'ボタンの生成
            monitorFlag = GetEditControlEnabledSetting()
            ' Offline, a single result from GetEditControlEnabledSetting drives the Cut and Copy
            ' buttons and, through EditMenuItemEnabled, the menu items.
            CutToolStripButton.Enabled = monitorFlag
            CopyToolStripButton.Enabled = monitorFlag

            ' This uses the same paste and delete rules as EditMenuItemEnabled, so the buttons and
            ' the menu agree.
            Dim clipboardData As Boolean = My.Computer.Clipboard.ContainsText

            '-- 現在起動されている子ウインドウ数が0の場合はクリップボード内容に関係なく「貼り付け」を「使用不可」にする
            If MdiChildren.Length <= 0 Then
                clipboardData = False
            End If
            PasteToolStripButton.Enabled = clipboardData

            '-- 削除ボタンの使用可否を同一機能にする
            DeleteToolStripButton.Enabled = EnabledEditDelete()


            'メニューバーの生成
            EditMenuItemEnabled(monitorFlag, False, False)
        End If
    End Sub

    ''' <summary>
    ''' ファイルメニューと印刷メニューの使用可否設定を行います
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FilePrintToolbar_EnabledSetting()
        ' Any exception here is caught and discarded. Buttons already set keep their new state,
        ' and the method never throws.
        Try
            ' ファイルバーの設定
            If _monitorStatus > 0 Then
                '使用不可(印刷以外)
                If _monitorStatus = 2 Then
                    ' While monitoring, printing stays available only when _monitorStatus is 2,
                    ' and saving is always disabled.
                    Me.PrintToolStripButton.Enabled = True
                Else
                    Me.PrintToolStripButton.Enabled = False
                End If
                Me.SaveToolStripButton.Enabled = False
            Else
                ' 使用可能
                If IsNothing(_l5aStatus) Then
                    ' ステータスがない場合(初期表示時)抜ける
                    Exit Sub
                End If

                ' Offline, Save and Print follow whether system data is loaded. Before _l5aStatus
                ' exists, the buttons are left unchanged.
                Me.SaveToolStripButton.Enabled = _l5aStatus.HasSystemdata
                Me.PrintToolStripButton.Enabled = _l5aStatus.HasSystemdata

            End If

        Catch ex As Exception

        End Try

    End Sub


#End Region

End Class
