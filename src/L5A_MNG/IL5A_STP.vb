Namespace L5A_MNG

    ''' <summary>
    ''' Plug-in contract STP (program pattern editor). The host sets the properties before each
    ''' Show, selection dialog or print call and handles the Modified event.
    ''' </summary>
    Public Interface IL5A_STP

#Region "Enum"
        ''' <summary>
        ''' セグメント数チェックの種類
        ''' </summary>
        Enum SegCheckType
            'パターンダウンロード
            Download_Pattern = 0
        End Enum
#End Region

#Region "Event"
        ''' <summary>パターンデータが変更された</summary>
        Event Modified()
#End Region

#Region "Property"
        ''' <summary>プラグイン情報</summary>
        ReadOnly Property PluginInfo() As PluginInformation
        ''' <summary>ホスト</summary>
        Property Host() As IL5A_Host
        ''' <summary>コンディション</summary>
        Property L5AStatus() As IL5A_Host.L5AStatus
        ''' <summary>編集対象のステップデータ</summary>
        Property L5A_StepData() As L5A_DataStep
        ''' <summary>パラメータバージョン</summary>
        Property PARA_VER() As String
        ''' <summary>DLLの種類</summary>
        Property DLLType() As IL5A_Host.DLLType
        ''' <summary>パターン設定</summary>
        Property PatternSetting() As PatternSettings
        ''' <summary>表示レベル</summary>
        Property LEVL_PARA() As Integer
        ''' <summary>印刷レベル</summary>
        Property PRINT_LEVL_PARA() As Integer
        ''' <summary>比較に使う表示レベル</summary>
        Property Compare_LevelPara() As Integer
        ''' <summary>パターン画面が表示中</summary>
        ReadOnly Property IsExecute() As Boolean
#End Region

#Region "Method"
        ''' <summary>パターン画面の表示</summary>
        Sub Show()
        ''' <summary>IMEモードの切替え</summary>
        Sub ChangeImeMode()
        ''' <summary>プライベート機能の切替え</summary>
        Sub ChangePrivateFunction()
        ''' <summary>編集メニューを開く前の更新</summary>
        Sub EditMenu_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>パターン画面の再表示</summary>
        Sub RefreshDataGridView(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE)
        ''' <summary>印刷の初期化</summary>
        Sub Print_Init()
        ''' <summary>
        ''' 1ページ分の印刷 of the patterns in data; the plug-in sets e.HasMorePages.
        ''' </summary>
        Sub GetPrintPage(ByVal data As L5A_DataStep, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal totalPages As Integer, ByVal currentPage As Integer)
        ''' <summary>
        ''' パターン選択ダイアログ. ToolPtn (and TempPtn) come back with one flag per pattern,
        ''' index 0 for pattern 1. PtnFileList maps pattern numbers to file names (or Nothing).
        ''' </summary>
        Function ShowPatternSelectDialog(ByVal ToolBaseParameter As BaseParameter, ByVal tempBaseParameter As BaseParameter, ByVal ToolSegData() As PatternSelectData, ByVal HXSSegData() As PatternSelectData, ByVal PatternSelectOpenType As L5A_DataStep.PatternSelectType, ByRef ToolPtn As List(Of Boolean), ByVal PtnFileList As System.Collections.Hashtable, ByVal pMe As IL5A_Host, Optional ByRef TempPtn As List(Of Boolean) = Nothing, Optional ByVal NokoriSeg As Integer = -1) As System.Windows.Forms.DialogResult
        ''' <summary>パターン・セグメントのパラメータ情報をDLLへ設定</summary>
        Sub SetPtnParamInfoData(ByVal paramInfo() As IL5A_PAR.ParameterInfomation, ByVal PtnNo As Integer, ByVal SegNo As Integer, ByVal DLLVersion As String)
        ''' <summary>パターン削除. False when nothing was deleted.</summary>
        Function DeletePattern(ByVal PtnNo As Integer, ByVal IsShowMSG As Boolean) As Boolean
        ''' <summary>パターン共通の基本パラメータ (keys and current values)</summary>
        Function GetPTNBaseParameter(ByVal PARA_VER As String, Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)) As BaseParameter
        ''' <summary>パターンごとの名前とセグメント数 (index 0 for pattern 1)</summary>
        Function GetSegmentData(ByVal PARA_VER As String, Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)) As PatternSelectData()
        ''' <summary>1パターンのCSV</summary>
        Function GetPatternCSVData(ByVal PtnNo As Integer, ByVal stepData As L5A_DataStep, ByVal DLLVersion As String) As System.Text.StringBuilder
        ''' <summary>1パターンのセグメント数チェック. False when the count is not allowed.</summary>
        Function CheckOnePatternSegNum(ByVal type As SegCheckType, ByVal setSegNum As Integer, ByVal iPtnNo As Integer, ByVal iInsertSegNum As Integer, ByVal tempMaxPtn As Integer) As Boolean
#End Region

#Region "Structure"
        ''' <summary>
        ''' プラグイン情報
        ''' </summary>
        Structure PluginInformation
            'プラグイン名
            Public Name As String
            'バージョン
            Public Version As Version
            '説明
            Public Description As String
        End Structure

        ''' <summary>
        ''' One pattern in the pattern selection: its name and its number of segments. A
        ''' structure, so an array made with New PatternSelectData(n) {} can be filled in place.
        ''' </summary>
        Structure PatternSelectData
            'パターン名
            Public Property PatternName() As String
            'セグメント数
            Public Property SegNum() As Integer
        End Structure
#End Region

#Region "Class"
        ''' <summary>
        ''' The parameters common to all patterns (system items such as PNO_SYS_MODEL and
        ''' PNO_SYS_PROG, ranges, time mode), looked up by key name. KeyNames lists the keys in
        ''' order. A new instance holds the default keys with empty values (the communication
        ''' dialog reads them from the controller).
        ''' </summary>
        Class BaseParameter : Implements ICloneable

            'キー名一覧
            Public KeyNames() As String
            'キー名ごとのパラメータ
            Public Parameter As Dictionary(Of String, IL5A_PAR.ParameterInfomation)

            Sub New()
                KeyNames = New String() {"PNO_SYS_MODEL", "PNO_SYS_TYPE1", "PNO_SYS_PROG", "PNO_PROG_SEGT", "PNO_PV_DP_L1", "PNO_PV_RH_L1", "PNO_PV_RL_L1", "PNO_PV_RH_L2", "PNO_PV_RL_L2"}
                Parameter = New Dictionary(Of String, IL5A_PAR.ParameterInfomation)
                For Each key As String In KeyNames
                    Parameter(key) = New IL5A_PAR.ParameterInfomation()
                    Parameter(key).paraKeyName = key
                    Parameter(key).ParaData = String.Empty
                Next
            End Sub

            ''' <summary>
            ''' Every entry is copied through its own Clone.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Dim ResultData As New BaseParameter()
                If IsNothing(KeyNames) Then
                    ResultData.KeyNames = Nothing
                Else
                    ResultData.KeyNames = CType(KeyNames.Clone, String())
                End If
                If IsNothing(Parameter) Then
                    ResultData.Parameter = Nothing
                Else
                    ResultData.Parameter.Clear()
                    For Each item As KeyValuePair(Of String, IL5A_PAR.ParameterInfomation) In Parameter
                        If IsNothing(item.Value) Then
                            ResultData.Parameter.Add(item.Key, Nothing)
                        Else
                            ResultData.Parameter.Add(item.Key, CType(item.Value.Clone, IL5A_PAR.ParameterInfomation))
                        End If
                    Next
                End If
                Return ResultData
            End Function

            ''' <summary>
            ''' Checks the program item of the system data: PNO_SYS_PROG held by both must have the
            ''' same value (numbers compared as numbers, other text after trimming). The model is
            ''' checked apart (CheckPatternModel).
            ''' </summary>
            Public Function checkSYS_PROG(ByVal distinationData As BaseParameter) As Boolean
                For Each item As KeyValuePair(Of String, IL5A_PAR.ParameterInfomation) In Parameter
                    If Not item.Key.Equals("PNO_SYS_PROG") OrElse IsNothing(item.Value) Then
                        Continue For
                    End If
                    If Not distinationData.Parameter.ContainsKey(item.Key) OrElse IsNothing(distinationData.Parameter(item.Key)) Then
                        Continue For
                    End If
                    If Not IsEqualsData(item.Value.ParaData, distinationData.Parameter(item.Key).ParaData) Then
                        Return False
                    End If
                Next
                Return True
            End Function

            ''' <summary>
            ''' Two parameter values are equal when both parse as the same number, or else when
            ''' their trimmed texts are equal (Nothing counts as empty).
            ''' </summary>
            Friend Shared Function IsEqualsData(ByVal data1 As String, ByVal data2 As String) As Boolean
                Dim text1 As String = Trim(data1)
                Dim text2 As String = Trim(data2)
                Dim value1 As Double
                Dim value2 As Double
                If Double.TryParse(text1, value1) AndAlso Double.TryParse(text2, value2) Then
                    Return value1 = value2
                End If
                Return String.Equals(text1, text2)
            End Function

            Friend Function ToXElement() As XElement
                Dim keys As New XElement("KeyNames")
                If Not IsNothing(KeyNames) Then
                    For Each key As String In KeyNames
                        keys.Add(New XElement("KeyName", key))
                    Next
                End If
                Dim items As New XElement("Parameter")
                If Not IsNothing(Parameter) Then
                    For Each item As KeyValuePair(Of String, IL5A_PAR.ParameterInfomation) In Parameter
                        If Not IsNothing(item.Value) Then
                            items.Add(New XElement("Item", New XAttribute("Key", item.Key), item.Value.ToXElement()))
                        End If
                    Next
                End If
                Return New XElement("BaseParameter", keys, items)
            End Function

            Friend Shared Function FromXElement(ByVal element As XElement) As BaseParameter
                Dim result As New BaseParameter()
                Dim keys As New List(Of String)
                Dim keysElement As XElement = element.Element("KeyNames")
                If Not IsNothing(keysElement) Then
                    For Each key As XElement In keysElement.Elements("KeyName")
                        keys.Add(key.Value)
                    Next
                End If
                result.KeyNames = keys.ToArray()
                result.Parameter.Clear()
                Dim items As XElement = element.Element("Parameter")
                If Not IsNothing(items) Then
                    For Each item As XElement In items.Elements("Item")
                        Dim info As XElement = item.Element("ParameterInfomation")
                        If Not IsNothing(info) Then
                            result.Parameter(CStr(item.Attribute("Key"))) = IL5A_PAR.ParameterInfomation.FromXElement(info)
                        End If
                    Next
                End If
                Return result
            End Function
        End Class

        ''' <summary>
        ''' パターンの運転情報（パターン単位のパラメータ）
        ''' </summary>
        Class DataSTAT
            Public paramInfo() As IL5A_PAR.ParameterInfomation
        End Class

        ''' <summary>
        ''' 1セグメントのパラメータ
        ''' </summary>
        Class DataSEG
            Public paramInfo() As IL5A_PAR.ParameterInfomation
        End Class

        ''' <summary>
        ''' One program pattern: its number, name, the locale it was written in, the common base
        ''' parameters, the pattern parameters and one entry per segment.
        ''' </summary>
        Class PatternData : Implements ICloneable

            '運転情報
            Public PROG_STAT As DataSTAT
            'セグメント
            Public PROG_SEG() As DataSEG

            'パターン番号（1～）
            Public Property PTN_No() As Integer
            'パターン名
            Public Property PTN_PNAME() As String
            '作成したロケールID
            Public Property LocaleID() As Integer
            '基本パラメータ
            Public Property BaseParameter() As BaseParameter

            ''' <summary>
            ''' No segments yet; the locale is the current culture's.
            ''' </summary>
            Sub New()
                PROG_STAT = New DataSTAT()
                PROG_SEG = New DataSEG() {}
                PTN_No = 0
                PTN_PNAME = String.Empty
                LocaleID = System.Globalization.CultureInfo.CurrentCulture.LCID
                BaseParameter = New BaseParameter()
            End Sub

            ''' <summary>
            ''' Deep copy: base parameters, status and segments are copied entry by entry.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Dim ResultData As New PatternData()
                ResultData.PTN_No = PTN_No
                ResultData.PTN_PNAME = PTN_PNAME
                ResultData.LocaleID = LocaleID
                If IsNothing(BaseParameter) Then
                    ResultData.BaseParameter = Nothing
                Else
                    ResultData.BaseParameter = CType(BaseParameter.Clone, BaseParameter)
                End If
                If IsNothing(PROG_STAT) Then
                    ResultData.PROG_STAT = Nothing
                Else
                    ResultData.PROG_STAT.paramInfo = CloneParamInfo(PROG_STAT.paramInfo)
                End If
                If IsNothing(PROG_SEG) Then
                    ResultData.PROG_SEG = Nothing
                Else
                    ReDim ResultData.PROG_SEG(PROG_SEG.Length - 1)
                    For i As Integer = 0 To PROG_SEG.Length - 1
                        If Not IsNothing(PROG_SEG(i)) Then
                            ResultData.PROG_SEG(i) = New DataSEG()
                            ResultData.PROG_SEG(i).paramInfo = CloneParamInfo(PROG_SEG(i).paramInfo)
                        End If
                    Next
                End If
                Return ResultData
            End Function

            Private Shared Function CloneParamInfo(ByVal source() As IL5A_PAR.ParameterInfomation) As IL5A_PAR.ParameterInfomation()
                If IsNothing(source) Then
                    Return Nothing
                End If
                Dim result(source.Length - 1) As IL5A_PAR.ParameterInfomation
                For i As Integer = 0 To source.Length - 1
                    If Not IsNothing(source(i)) Then
                        result(i) = CType(source(i).Clone, IL5A_PAR.ParameterInfomation)
                    End If
                Next
                Return result
            End Function

            ''' <summary>
            ''' One element per member. A paramInfo that is Nothing is left out and read back as
            ''' Nothing; a segment or status that is Nothing is read back empty.
            ''' </summary>
            Friend Function ToXElement() As XElement
                Dim segs As New XElement("PROG_SEG")
                If Not IsNothing(PROG_SEG) Then
                    For Each seg As DataSEG In PROG_SEG
                        If IsNothing(seg) Then
                            segs.Add(New XElement("DataSEG"))
                        Else
                            segs.Add(New XElement("DataSEG", ParamInfoToXElement(seg.paramInfo)))
                        End If
                    Next
                End If
                Dim stat As New XElement("PROG_STAT")
                If Not IsNothing(PROG_STAT) Then
                    stat.Add(ParamInfoToXElement(PROG_STAT.paramInfo))
                End If
                Dim result As New XElement("PatternData", _
                    New XElement("PTN_No", PTN_No), _
                    New XElement("PTN_PNAME", PTN_PNAME), _
                    New XElement("LocaleID", LocaleID), _
                    stat, _
                    segs)
                If Not IsNothing(BaseParameter) Then
                    result.Add(BaseParameter.ToXElement())
                End If
                Return result
            End Function

            Friend Shared Function FromXElement(ByVal element As XElement) As PatternData
                Dim result As New PatternData()
                result.PTN_No = CType(element.Element("PTN_No"), Integer?).GetValueOrDefault()
                result.PTN_PNAME = IL5A_Host.L5A_DataSystem.ReadString(element, "PTN_PNAME", String.Empty)
                result.LocaleID = CType(element.Element("LocaleID"), Integer?).GetValueOrDefault(result.LocaleID)
                Dim stat As XElement = element.Element("PROG_STAT")
                If Not IsNothing(stat) Then
                    result.PROG_STAT.paramInfo = ParamInfoFromXElement(stat.Element("paramInfo"))
                End If
                Dim segs As New List(Of DataSEG)
                Dim segsElement As XElement = element.Element("PROG_SEG")
                If Not IsNothing(segsElement) Then
                    For Each seg As XElement In segsElement.Elements("DataSEG")
                        Dim data As New DataSEG()
                        data.paramInfo = ParamInfoFromXElement(seg.Element("paramInfo"))
                        segs.Add(data)
                    Next
                End If
                result.PROG_SEG = segs.ToArray()
                Dim base As XElement = element.Element("BaseParameter")
                If Not IsNothing(base) Then
                    result.BaseParameter = IL5A_STP.BaseParameter.FromXElement(base)
                End If
                Return result
            End Function

            Private Shared Function ParamInfoToXElement(ByVal paramInfo() As IL5A_PAR.ParameterInfomation) As XElement
                If IsNothing(paramInfo) Then
                    Return Nothing
                End If
                Dim result As New XElement("paramInfo")
                For Each item As IL5A_PAR.ParameterInfomation In paramInfo
                    If IsNothing(item) Then
                        result.Add(New IL5A_PAR.ParameterInfomation().ToXElement())
                    Else
                        result.Add(item.ToXElement())
                    End If
                Next
                Return result
            End Function

            Private Shared Function ParamInfoFromXElement(ByVal element As XElement) As IL5A_PAR.ParameterInfomation()
                If IsNothing(element) Then
                    Return Nothing
                End If
                Dim list As New List(Of IL5A_PAR.ParameterInfomation)
                For Each item As XElement In element.Elements("ParameterInfomation")
                    list.Add(IL5A_PAR.ParameterInfomation.FromXElement(item))
                Next
                Return list.ToArray()
            End Function
        End Class

        ''' <summary>
        ''' The step part of the user file: the program patterns and the list of pattern numbers in
        ''' use. Stored as one XML file named by GetFileName. A single pattern is also written to
        ''' and read from its own pattern file (PTN3/PTN5).
        ''' </summary>
        Class L5A_DataStep : Implements ICloneable

#Region "Enum"
            ''' <summary>
            ''' パターン選択ダイアログの用途
            ''' </summary>
            Public Enum PatternSelectType
                '通信
                PATRN_COMP_FL = 0
                PATRN_ERAS_SG = 1
                PATRN_WRITE_FL = 2
                PATRN_WRITE_SG = 3
                PATRN_READ_FL = 4
                PATRN_READ_SG = 5
                '比較
                ComparePattern = 6
                'CSV保存（1パターン）
                SaveCSVSingle = 7
                'パターンファイル読込み（1パターン）
                ReadPtnFile = 8
                'パターンファイル保存
                One = 9
                All = 10
                'パターンファイル読込み（一括）
                LoadPattern = 11
                '比較（全パターン）
                PatternAllSelect_File = 12
                PatternAllSelect_Communication = 13
                PatternAllSelect = 14
                '印刷
                PTN_SELECT_PRINT = 15
                PTN_SELECT_PREVIEW = 16
            End Enum
#End Region

            'パターンデータ
            Public PatternDatas() As PatternData

            '使用中のパターン番号
            Public Property PatternNum() As List(Of Integer)

            ''' <summary>
            ''' Not written to or read from the file.
            ''' </summary>
            Public Property Modified() As Boolean

            ''' <summary>
            ''' One empty pattern, number 1.
            ''' </summary>
            Sub New()
                Dim first As New PatternData()
                first.PTN_No = 1
                PatternDatas = New PatternData() {first}
                PatternNum = New List(Of Integer)
                PatternNum.Add(1)
                Modified = False
            End Sub

            ''' <summary>
            ''' Every pattern is copied through its own Clone; Modified is copied as well.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Dim ResultData As New L5A_DataStep()
                If IsNothing(PatternDatas) Then
                    ResultData.PatternDatas = Nothing
                Else
                    ReDim ResultData.PatternDatas(PatternDatas.Length - 1)
                    For i As Integer = 0 To PatternDatas.Length - 1
                        If Not IsNothing(PatternDatas(i)) Then
                            ResultData.PatternDatas(i) = CType(PatternDatas(i).Clone, PatternData)
                        End If
                    Next
                End If
                If IsNothing(PatternNum) Then
                    ResultData.PatternNum = Nothing
                Else
                    ResultData.PatternNum = New List(Of Integer)(PatternNum)
                End If
                ResultData.Modified = Modified
                Return ResultData
            End Function

#Region "User file"
            ''' <summary>
            ''' Returns False if the file is absent or cannot be parsed; this instance is then
            ''' left as it was. Modified is not changed.
            ''' </summary>
            Public Function Load(ByVal StepPath As String) As Boolean
                If System.IO.File.Exists(StepPath) = False Then
                    Return False
                End If
                Try
                    Dim root As XElement = XDocument.Load(StepPath).Root
                    Dim numbers As New List(Of Integer)
                    Dim numElement As XElement = root.Element("PatternNum")
                    If Not IsNothing(numElement) Then
                        For Each item As XElement In numElement.Elements("No")
                            numbers.Add(CInt(item))
                        Next
                    End If
                    Dim patterns As New List(Of PatternData)
                    Dim ptnElement As XElement = root.Element("PatternDatas")
                    If Not IsNothing(ptnElement) Then
                        For Each item As XElement In ptnElement.Elements("PatternData")
                            patterns.Add(PatternData.FromXElement(item))
                        Next
                    End If
                    PatternNum = numbers
                    PatternDatas = patterns.ToArray()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Writes PatternNum and the patterns to StepPath (UTF-8), replacing an existing
            ''' file. Patterns that are Nothing are left out.
            ''' </summary>
            Public Function Save(ByVal StepPath As String) As Boolean
                Try
                    Dim numbers As New XElement("PatternNum")
                    If Not IsNothing(PatternNum) Then
                        For Each no As Integer In PatternNum
                            numbers.Add(New XElement("No", no))
                        Next
                    End If
                    Dim patterns As New XElement("PatternDatas")
                    If Not IsNothing(PatternDatas) Then
                        For Each ptn As PatternData In PatternDatas
                            If Not IsNothing(ptn) Then
                                patterns.Add(ptn.ToXElement())
                            End If
                        Next
                    End If
                    Dim doc As New XDocument(New XElement("L5A_DataStep", numbers, patterns))
                    doc.Save(StepPath)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' The entry name inside the user file.
            ''' </summary>
            Public Function GetFileName() As String
                Return Me.GetType.Name & ".xml"
            End Function
#End Region

#Region "Pattern file"
            ''' <summary>
            ''' Writes each pattern whose number is BACNO(i) to filePath(i), one pattern per file.
            ''' Numbers without a pattern are passed over. Nothing (no pattern in use) writes
            ''' nothing.
            ''' </summary>
            Public Sub SavePattern(ByVal filePath() As String, ByVal BACNO() As Integer)
                If IsNothing(filePath) OrElse IsNothing(BACNO) Then
                    Exit Sub
                End If
                For i As Integer = 0 To Math.Min(filePath.Length, BACNO.Length) - 1
                    Dim ptn As PatternData = FindPattern(BACNO(i))
                    If Not IsNothing(ptn) Then
                        WritePatternFile(ptn, filePath(i))
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Asks for the file (starting in PatternFolder, named PTNnnn; PTN5 for the UP models,
            ''' else PTN3) and writes pattern SelectedPTN to it. Nothing is written when the
            ''' pattern does not exist or the dialog is cancelled.
            ''' </summary>
            Public Sub SavePattern_One(ByVal SelectedPTN As Integer, ByVal UPModel As Boolean, ByVal PatternFolder As String)
                Dim ptn As PatternData = FindPattern(SelectedPTN)
                If IsNothing(ptn) Then
                    Exit Sub
                End If
                Dim extension As String = My.Resources.FILE_EXTENSION_PTN3
                Dim filter As String = My.Resources.FILEDIALOG_FILTER_PTN3
                If UPModel Then
                    extension = My.Resources.FILE_EXTENSION_PTN5
                    filter = My.Resources.FILEDIALOG_FILTER_PTN5
                End If
                Using dialog As New SaveFileDialog()
                    dialog.Filter = filter
                    dialog.InitialDirectory = PatternFolder
                    dialog.FileName = System.IO.Path.ChangeExtension("PTN" & SelectedPTN.ToString("000"), extension)
                    If dialog.ShowDialog() <> DialogResult.OK Then
                        Exit Sub
                    End If
                    WritePatternFile(ptn, dialog.FileName)
                End Using
            End Sub

            ''' <summary>
            ''' Reads the pattern files Path(i) as patterns number ptnNo(i): PatternDatas gets one
            ''' slot per file, in order, and Nothing where a file cannot be read or is not a pattern
            ''' of a program pattern model (pMe.IsUPModel on its PNO_SYS_MODEL). Each such file adds
            ''' a row to ErrList (pattern number in the second column). When no file can be read,
            ''' PatternDatas is Nothing. PatternNum is not changed. False when the first file
            ''' cannot be read.
            ''' </summary>
            Public Function LoadPattern(ByVal Path() As String, ByVal ptnNo() As Integer, ByVal pMe As IL5A_Host, ByVal DLLVersion As String, ByRef ErrList As IL5A_Host.ErrorList) As Boolean
                Dim patterns(Path.Length - 1) As PatternData
                Dim loaded As Boolean = False
                For i As Integer = 0 To Path.Length - 1
                    Dim ptn As PatternData = ReadPatternFile(Path(i), pMe)
                    If IsNothing(ptn) Then
                        Dim row(4) As String
                        row(0) = (ErrorCount(ErrList) + 1).ToString
                        row(1) = ptnNo(i).ToString
                        row(2) = String.Empty
                        row(3) = String.Empty
                        row(4) = System.IO.Path.GetFileName(Path(i))
                        ErrList.Add(row)
                    Else
                        ptn.PTN_No = ptnNo(i)
                        loaded = True
                    End If
                    patterns(i) = ptn
                Next
                If loaded Then
                    PatternDatas = patterns
                Else
                    PatternDatas = Nothing
                End If
                Return Not IsNothing(PatternDatas) AndAlso Not IsNothing(PatternDatas(0))
            End Function

            Private Sub WritePatternFile(ByVal ptn As PatternData, ByVal filePath As String)
                Dim doc As New XDocument(New XElement("PatternFile", ptn.ToXElement()))
                doc.Save(filePath)
            End Sub

            ''' <summary>
            ''' The pattern in the file, or Nothing when it cannot be read or its model is not a
            ''' program pattern model.
            ''' </summary>
            Private Function ReadPatternFile(ByVal filePath As String, ByVal pMe As IL5A_Host) As PatternData
                Try
                    If Not System.IO.File.Exists(filePath) Then
                        Return Nothing
                    End If
                    Dim root As XElement = XDocument.Load(filePath).Root
                    If root.Name.LocalName <> "PatternFile" OrElse IsNothing(root.Element("PatternData")) Then
                        Return Nothing
                    End If
                    Dim ptn As PatternData = PatternData.FromXElement(root.Element("PatternData"))
                    Dim model As Integer
                    If IsNothing(ptn.BaseParameter) OrElse _
                       Not ptn.BaseParameter.Parameter.ContainsKey("PNO_SYS_MODEL") OrElse _
                       Not Integer.TryParse(ptn.BaseParameter.Parameter("PNO_SYS_MODEL").ParaData, model) OrElse _
                       Not pMe.IsUPModel(model) Then
                        Return Nothing
                    End If
                    Return ptn
                Catch ex As Exception
                    Return Nothing
                End Try
            End Function

            Private Function FindPattern(ByVal ptnNo As Integer) As PatternData
                If IsNothing(PatternDatas) Then
                    Return Nothing
                End If
                For Each ptn As PatternData In PatternDatas
                    If Not IsNothing(ptn) AndAlso ptn.PTN_No = ptnNo Then
                        Return ptn
                    End If
                Next
                Return Nothing
            End Function
#End Region

#Region "Pattern selection / compare"
            ''' <summary>
            ''' Name and segment count of each pattern held here, at index PTN_No - 1. The array
            ''' has one entry per pattern the parameter version allows (pMe.GetPTN_USE), more if a
            ''' held pattern number is larger; entries without a pattern stay empty.
            ''' </summary>
            Public Function makePaternSelectData(ByVal pMe As IL5A_Host, ByVal DLLVersion As String) As PatternSelectData()
                Dim maxPattern As Integer = 0
                pMe.GetPTN_USE(DLLVersion, maxPattern)
                If Not IsNothing(PatternDatas) Then
                    For Each ptn As PatternData In PatternDatas
                        If Not IsNothing(ptn) AndAlso ptn.PTN_No > maxPattern Then
                            maxPattern = ptn.PTN_No
                        End If
                    Next
                End If
                Dim result(maxPattern - 1) As PatternSelectData
                If Not IsNothing(PatternDatas) Then
                    For Each ptn As PatternData In PatternDatas
                        If Not IsNothing(ptn) AndAlso ptn.PTN_No > 0 Then
                            result(ptn.PTN_No - 1).PatternName = ptn.PTN_PNAME
                            result(ptn.PTN_No - 1).SegNum = SegmentCount(Nothing, ptn, 0)
                        End If
                    Next
                End If
                Return result
            End Function

            ''' <summary>
            ''' True when the segment is in use: its strSegTimeName item differs from
            ''' intSegTimeVal (the value of an unused segment). A segment without that item counts
            ''' as in use.
            ''' </summary>
            Public Function IsPatternON(ByVal paramInfo() As IL5A_PAR.ParameterInfomation, ByVal strSegTimeName As String, ByVal intSegTimeVal As Integer) As Boolean
                If IsNothing(paramInfo) Then
                    Return True
                End If
                For Each item As IL5A_PAR.ParameterInfomation In paramInfo
                    If Not IsNothing(item) AndAlso String.Equals(item.paraKeyName, strSegTimeName) Then
                        Return Not BaseParameter.IsEqualsData(item.ParaData, intSegTimeVal.ToString)
                    End If
                Next
                Return True
            End Function

            ''' <summary>
            ''' Compares this step data (the working data) with tempData and adds one row per
            ''' difference to errList: {row number, item, "", working value, temp value}.
            ''' Compared are the common base parameters (by key), then the patterns: with
            ''' isNewPattern every pattern number held by either side (names and segment counts
            ''' from the tool data, index PTN_No - 1), otherwise pattern patternnum(i) here against
            ''' pattern toolNum(i) of tempData; for each pair the name, the status items and the
            ''' items of the segments both have. False when any difference was found.
            ''' </summary>
            Public Function Compare(ByVal tempData As L5A_DataStep, ByVal workPattern_commonPara As BaseParameter, ByVal tempPattern_commonPara As BaseParameter, ByVal workPattern_toolDatas() As PatternSelectData, ByVal tempPattern_toolDatas() As PatternSelectData, ByRef errList As IL5A_Host.ErrorList, ByVal pMe As IL5A_Host, ByVal DLLVersion As String, ByVal isNewPattern As Boolean, ByVal patternnum() As Integer, ByVal toolNum() As Integer, ByVal tempSystemData As IL5A_Host.L5A_DataSystem, ByVal pselect As PatternSelectType) As Boolean
                Dim startCount As Integer = ErrorCount(errList)

                ' 共通パラメータ
                If Not IsNothing(workPattern_commonPara) AndAlso Not IsNothing(tempPattern_commonPara) Then
                    For Each key As String In workPattern_commonPara.KeyNames
                        If workPattern_commonPara.Parameter.ContainsKey(key) AndAlso tempPattern_commonPara.Parameter.ContainsKey(key) Then
                            AddDifference(errList, key, workPattern_commonPara.Parameter(key).ParaData, tempPattern_commonPara.Parameter(key).ParaData)
                        End If
                    Next
                End If

                If isNewPattern Then
                    Dim numbers As New List(Of Integer)
                    For Each no As Integer In PatternNumbers(Me).Union(PatternNumbers(tempData))
                        numbers.Add(no)
                    Next
                    numbers.Sort()
                    For Each no As Integer In numbers
                        Dim workPtn As PatternData = IIf(Me.PatternNum.Contains(no), FindPattern(no), Nothing)
                        Dim tempPtn As PatternData = IIf(tempData.PatternNum.Contains(no), tempData.FindPattern(no), Nothing)
                        Dim title As String = My.Resources.PTN_1 & no.ToString
                        Dim workSeg As Integer = SegmentCount(workPattern_toolDatas, workPtn, no)
                        Dim tempSeg As Integer = SegmentCount(tempPattern_toolDatas, tempPtn, no)
                        AddDifference(errList, title & " " & My.Resources.PTN_2, workSeg.ToString, tempSeg.ToString)
                        If Not IsNothing(workPtn) AndAlso Not IsNothing(tempPtn) Then
                            ComparePattern(errList, title, workPtn, tempPtn, Math.Min(workSeg, tempSeg))
                        End If
                    Next
                Else
                    For i As Integer = 0 To Math.Min(patternnum.Length, toolNum.Length) - 1
                        Dim workPtn As PatternData = FindPattern(patternnum(i))
                        Dim tempPtn As PatternData = tempData.FindPattern(toolNum(i))
                        Dim title As String = My.Resources.PTN_1 & patternnum(i).ToString
                        Dim workSeg As Integer = SegmentCount(Nothing, workPtn, 0)
                        Dim tempSeg As Integer = SegmentCount(Nothing, tempPtn, 0)
                        AddDifference(errList, title & " " & My.Resources.PTN_2, workSeg.ToString, tempSeg.ToString)
                        If Not IsNothing(workPtn) AndAlso Not IsNothing(tempPtn) Then
                            ComparePattern(errList, title, workPtn, tempPtn, Math.Min(workSeg, tempSeg))
                        End If
                    Next
                End If

                Return ErrorCount(errList) = startCount
            End Function

            ''' <summary>
            ''' Pattern numbers of data: its PatternNum, or the PTN_No of its patterns without one.
            ''' </summary>
            Private Shared Function PatternNumbers(ByVal data As L5A_DataStep) As List(Of Integer)
                If Not IsNothing(data.PatternNum) Then
                    Return data.PatternNum
                End If
                Dim result As New List(Of Integer)
                If Not IsNothing(data.PatternDatas) Then
                    For Each ptn As PatternData In data.PatternDatas
                        If Not IsNothing(ptn) Then
                            result.Add(ptn.PTN_No)
                        End If
                    Next
                End If
                Return result
            End Function

            ''' <summary>
            ''' Segment count of pattern no: from the tool data when it has an entry for it, else
            ''' from the pattern itself (0 without a pattern).
            ''' </summary>
            Private Shared Function SegmentCount(ByVal toolDatas() As PatternSelectData, ByVal ptn As PatternData, ByVal no As Integer) As Integer
                If IsNothing(ptn) Then
                    Return 0
                End If
                If Not IsNothing(toolDatas) AndAlso no >= 1 AndAlso no <= toolDatas.Length Then
                    Return toolDatas(no - 1).SegNum
                End If
                If IsNothing(ptn.PROG_SEG) Then
                    Return 0
                End If
                Return ptn.PROG_SEG.Length
            End Function

            Private Shared Function ErrorCount(ByVal errList As IL5A_Host.ErrorList) As Integer
                If IsNothing(errList.Items) Then
                    Return 0
                End If
                Return errList.Items.Length
            End Function

            Private Shared Sub ComparePattern(ByRef errList As IL5A_Host.ErrorList, ByVal title As String, ByVal workPtn As PatternData, ByVal tempPtn As PatternData, ByVal segCount As Integer)
                AddDifference(errList, title & " " & My.Resources.PTN_7, workPtn.PTN_PNAME, tempPtn.PTN_PNAME)
                If Not IsNothing(workPtn.PROG_STAT) AndAlso Not IsNothing(tempPtn.PROG_STAT) Then
                    CompareParamInfo(errList, title, workPtn.PROG_STAT.paramInfo, tempPtn.PROG_STAT.paramInfo)
                End If
                For seg As Integer = 0 To segCount - 1
                    If seg >= workPtn.PROG_SEG.Length OrElse seg >= tempPtn.PROG_SEG.Length Then
                        Exit For
                    End If
                    If Not IsNothing(workPtn.PROG_SEG(seg)) AndAlso Not IsNothing(tempPtn.PROG_SEG(seg)) Then
                        CompareParamInfo(errList, title & " " & My.Resources.PTN_2 & (seg + 1).ToString, _
                                         workPtn.PROG_SEG(seg).paramInfo, tempPtn.PROG_SEG(seg).paramInfo)
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Items are matched by key name; an item only one side has is not compared.
            ''' </summary>
            Private Shared Sub CompareParamInfo(ByRef errList As IL5A_Host.ErrorList, ByVal title As String, ByVal workInfo() As IL5A_PAR.ParameterInfomation, ByVal tempInfo() As IL5A_PAR.ParameterInfomation)
                If IsNothing(workInfo) OrElse IsNothing(tempInfo) Then
                    Exit Sub
                End If
                For Each work As IL5A_PAR.ParameterInfomation In workInfo
                    If IsNothing(work) OrElse String.IsNullOrEmpty(work.paraKeyName) Then
                        Continue For
                    End If
                    For Each temp As IL5A_PAR.ParameterInfomation In tempInfo
                        If Not IsNothing(temp) AndAlso String.Equals(work.paraKeyName, temp.paraKeyName) Then
                            AddDifference(errList, title & " " & work.paraKeyName, work.ParaData, temp.ParaData)
                            Exit For
                        End If
                    Next
                Next
            End Sub

            Private Shared Sub AddDifference(ByRef errList As IL5A_Host.ErrorList, ByVal item As String, ByVal workData As String, ByVal tempData As String)
                If BaseParameter.IsEqualsData(workData, tempData) Then
                    Exit Sub
                End If
                Dim row(4) As String
                row(0) = (ErrorCount(errList) + 1).ToString
                row(1) = item
                row(2) = String.Empty
                row(3) = CStr(IIf(IsNothing(workData), String.Empty, workData))
                row(4) = CStr(IIf(IsNothing(tempData), String.Empty, tempData))
                errList.Add(row)
            End Sub
#End Region

        End Class
#End Region

    End Interface

    ''' <summary>
    ''' Pattern settings, saved by XmlSerializer inside L5AProperty and handed to the plug-in.
    ''' </summary>
    Public Class PatternSettings

        Sub New()
            Initialize()
        End Sub

        ''' <summary>
        ''' 設定内容を初期化します。There are no settings of the host's own; the plug-in keeps
        ''' what it reads from the instance it is handed.
        ''' </summary>
        Public Sub Initialize()
        End Sub
    End Class


End Namespace
