Namespace L5A_MNG

    ''' <summary>
    ''' Plug-in contract LAD (ladder editor, monitor, compiler). The host sets the properties
    ''' before each Show, passes device replies through CommReturn and handles the events.
    ''' </summary>
    Public Interface IL5A_LAD

#Region "Enum"
        ''' <summary>
        ''' 逆コンパイルの種類
        ''' </summary>
        Enum RvsCompileType
            'アップロード
            RVSTYPE_UPLOAD = 0
            '比較
            RVSTYPE_COMPARE = 1
            'ファイル読込み時の変換
            CompToData = 2
        End Enum
#End Region

#Region "Event"
        ''' <summary>通信要求. The host queues the request and sets result.</summary>
        Event CommRequest(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)
        ''' <summary>ラダーモニタ画面が閉じられた</summary>
        Event ClosedMonitor(ByVal status As IL5A_Host.monitorStatus)
        ''' <summary>ラダー画面が閉じられた</summary>
        Event ClosedLadder(ByVal status As LadderStatus)
#End Region

#Region "Property"
        ''' <summary>プラグイン情報</summary>
        ReadOnly Property PluginInfo() As PluginInformation
        ''' <summary>ホスト</summary>
        Property Host() As IL5A_Host
        ''' <summary>システムデータ</summary>
        Property L5A_DataSystem() As IL5A_Host.L5A_DataSystem
        ''' <summary>コンディション</summary>
        Property L5AStatus() As IL5A_Host.L5AStatus
        ''' <summary>レジスタ情報</summary>
        Property Nept() As IL5A_Host.NeptuneResource
        ''' <summary>編集対象のラダーデータ</summary>
        Property LadderData() As L5A_DataLadder
        ''' <summary>モニタ対象のラダーデータ</summary>
        Property LadderMonitorData() As L5A_DataLadder
        ''' <summary>ラダー設定</summary>
        Property LadderSetting() As LadderSettings
        ''' <summary>ラダー回路印刷単位</summary>
        Property PrintLadderType() As Integer
        ''' <summary>逆ニモニックファイルのパス</summary>
        Property RvsNimoniccPath() As String
        ''' <summary>プログラムチェック実施状態</summary>
        Property ProgramCheckAction() As IL5A_Host.ProgramCheckForAction
        ''' <summary>ラダー画面が表示中</summary>
        ReadOnly Property IsExecute() As Boolean
        ''' <summary>ラダーモニタ画面が表示中</summary>
        ReadOnly Property IsMonitorExecute() As Boolean
        ''' <summary>現在の言語の属性 (LanguageList、リストにない言語はNothing)</summary>
        Property LanguageProperty() As LanguageList
#End Region

#Region "Method"
        ''' <summary>ラダー画面の表示</summary>
        Sub ShowLadderForm()
        ''' <summary>ラダーモニタ画面の表示</summary>
        Sub ShowLadderMonitorForm(ByVal monitorParaVer As String)
        ''' <summary>ラダーデバッグ画面の表示</summary>
        Sub ShowLadderDebugForm()
        ''' <summary>LadderDataの再表示</summary>
        Sub ReloadData()
        ''' <summary>IMEモードの切替え</summary>
        Sub ChangeImeMode()
        ''' <summary>プライベート機能の切替え</summary>
        Sub ChangePrivateFunction()
        ''' <summary>ラダー設定を過去状態に戻す</summary>
        Sub InitLadderSetting()
        ''' <summary>通信結果の通知</summary>
        Sub CommReturn(ByVal CommReturn As IL5A_Host.uCommReceive)
        ''' <summary>印刷の初期化</summary>
        Sub Print_Init()
        ''' <summary>
        ''' 1ページ分の印刷. headerEnd and footerStart are the Y positions left free by the host's
        ''' header and footer; the plug-in sets e.HasMorePages.
        ''' </summary>
        Sub GetPrintPage(ByVal data As L5A_DataLadder, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer)
        ''' <summary>編集中の内容をLadderDataへ反映. False when the update fails.</summary>
        Function UpdateData(ByVal ladderting As Boolean, ByVal ForceSaveByLadderFunction As Boolean) As Boolean
        ''' <summary>自動作成カスタムラダーコマンドを含むか</summary>
        Function IncludeAutoCreateCustomLadderCommand(ByVal LadderCampasData As LadderClass()) As Boolean
        ''' <summary>プログラムチェック (コンパイル). flgErrAdr is set when an address error is found.</summary>
        Function ProgramCheck(ByRef LadderData As L5A_DataLadder, ByVal IsShowResult As Boolean, ByVal nrSeries As IL5A_Host.NeptuneResource, ByVal paraVer As String, ByVal DllType As IL5A_Host.DLLType, ByRef flgErrAdr As Boolean) As Boolean
        ''' <summary>コンパイルデータからラダーキャンバスデータへの変換</summary>
        Function IsConvCompDataToLadderCampasData(ByRef LadderCampasData As LadderClass(), ByVal compData As Byte(), ByVal dllType As IL5A_Host.DLLType, ByVal ParaVer As String, ByVal pMe As IL5A_Host, ByVal searchDllType As IL5A_Host.DLLType, ByVal searchParaVer As String, ByVal RvsCompType As RvsCompileType) As Boolean
        ''' <summary>ラダー(または定数)の比較. Differences are added to errList; False when any.</summary>
        Function Compare(ByVal ladderDataCompareType As L5A_DataLadder.CompareType, ByVal workLadderData As L5A_DataLadder, ByVal tempLadderData As L5A_DataLadder, ByVal workSystemData As IL5A_Host.L5A_DataSystem, ByVal tempSystemData As IL5A_Host.L5A_DataSystem, ByRef errList As IL5A_Host.ErrorList) As Boolean
        ''' <summary>CPコマンドの使用チェック</summary>
        Function CheckCPCommand(ByVal LadderCanvasData As LadderClass(), ByVal CanUseCPCommand As Boolean) As Boolean
        ''' <summary>ユーザ登録ラダーのインポート</summary>
        Function UserLadderImport(ByVal userFileFolder As String, ByRef ladderData As L5A_DataLadder) As Boolean
        ''' <summary>ユーザ登録ラダーのエクスポート</summary>
        Sub UserLadderExport(ByVal userFileFolder As String, ByVal ladderCanvas As LadderClass)
        ''' <summary>カスタムラダーファイルのパス一覧</summary>
        Function GetListpathCustomLadderFiles(ByVal isAll As Boolean) As List(Of String)
        ''' <summary>カスタムラダーファイルのインポート. False when the file is not a custom ladder file.</summary>
        Function ImportCustomLadderFile(ByVal filePath As String) As Boolean
        ''' <summary>カスタムラダーファイル (GetListpathCustomLadderFiles の一つ) を exportFolder へエクスポート</summary>
        Function ExportCustomLadderFile(ByVal customLadderPath As String, ByVal exportFolder As String) As Boolean
        ''' <summary>カスタムラダーコマンドのパスワード (未設定は空)</summary>
        Function GetCustomLadderPassword(ByVal customLadderPath As String) As String
        ''' <summary>カスタムラダーコマンド定義画面の表示 (ファイルが無ければ新規)</summary>
        Sub ShowCustomLadderCommandForm(ByVal customLadderPath As String, ByVal password As String)
        ''' <summary>ニモニックファイルのコンパイル</summary>
        Sub ConvCompileData(ByRef stLadder As Byte(), ByVal compilePath As String, ByVal resultPath As String, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal isDebug As Boolean, ByVal isOutputResult As Boolean, ByVal debugStep As Integer)
        ''' <summary>カスタムラダーを含むファイルを読込めるか</summary>
        Function CanUseFileCheckByCustomLadder(ByVal ladderData As L5A_DataLadder, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal latestParaVer As String) As Boolean
        ''' <summary>ラダーのパラメータをDLLへ書込む</summary>
        Sub WriteParameterData(ByVal ladderData As L5A_DataLadder, ByVal paraVer As String)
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
#End Region

#Region "Class"
        ''' <summary>
        ''' One ladder canvas (input ladder, output ladder, user ladder).
        ''' </summary>
        Class LadderClass
            'ステップ数
            Public Property StepNum() As Integer
        End Class

        ''' <summary>
        ''' One constant register: its sign (K01...), the parameter number of its value, the value
        ''' and its decimal places.
        ''' </summary>
        Class ConstRegisterItem
            '記号
            Public Property Sign() As String
            '値のパラメータ№ (-1: なし)
            Public Property ParamNo() As Integer
            '値
            Public Property Data() As Double
            '小数点位置
            Public Property DecimalPlace() As Integer
        End Class

        ''' <summary>
        ''' ラダー画面が閉じられた時の状態
        ''' </summary>
        Class LadderStatus : Implements ICloneable
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Return Me.MemberwiseClone()
            End Function
        End Class


        ''' <summary>
        ''' The ladder part of the user file: program name, burn-out selections, the canvases
        ''' (their step counts), the compiled program and the constant registers. Stored as one
        ''' XML file named by GetFileName.
        ''' </summary>
        Class L5A_DataLadder : Implements ICloneable

#Region "Enum"
            ''' <summary>
            ''' 比較の種類
            ''' </summary>
            Public Enum CompareType
                Ladder_File = 0
                Ladder_Communication = 1
                Consts_File = 2
                Consts_Communication = 3
            End Enum
#End Region

#Region "Const"
            'キャンバス数 (0:入力ラダー 1:出力ラダー 2:ユーザラダー)
            Private Const CANVAS_COUNT As Integer = 3
            'バーンアウト選択数 (PV_L1, RSP_L1, PV_L2, RSP_L2)
            Private Const BURNOUT_COUNT As Integer = 4
            '定数レジスタ数
            Private Const LADDERCONST_COUNT As Integer = 30
            Private Const KEYNAME_LADDER_MAX_STEP As String = "PNO_LADDER_MAX_STEP"
#End Region

#Region "Property"
            'プログラム名
            Public Property ProgramName() As String
            'バーンアウト選択
            Public Property BurnOutData() As Integer()
            'ラダーキャンバス
            Public Property LadderCampasData() As LadderClass()
            'コンパイルデータ
            Public Property CompileData() As Byte()
            '定数レジスタ
            Public Property ConstRegister() As ConstRegisterItem()
            '最大ステップ数
            Public Property MaxStepCnt() As Integer

            ''' <summary>
            ''' Not written to or read from the file.
            ''' </summary>
            Public Property Modified() As Boolean
#End Region

            Sub New()
                Clear()
                ConstRegister = New ConstRegisterItem() {}
                MaxStepCnt = 0
                Modified = False
            End Sub

            ''' <summary>
            ''' Empties the program: no name, burn-out selections 0, empty canvases, no compiled
            ''' data.
            ''' </summary>
            Private Sub Clear()
                ProgramName = String.Empty
                BurnOutData = New Integer(BURNOUT_COUNT - 1) {}
                Dim canvas(CANVAS_COUNT - 1) As LadderClass
                For i As Integer = 0 To canvas.Length - 1
                    canvas(i) = New LadderClass()
                Next
                LadderCampasData = canvas
                CompileData = Nothing
            End Sub

#Region "Initialize"
            ''' <summary>
            ''' Makes this a ladder with no program, with the constant registers at their initial
            ''' values and the step limit of paraVer.
            ''' </summary>
            Public Sub Initialize(ByVal pMe As IL5A_Host, ByVal newDllType As IL5A_Host.DLLType, ByVal paraVer As String)
                Clear()
                InitializeConstRegistInfo(pMe, paraVer, True, newDllType)
                MaxStepCnt = GetMaxStepCount(pMe, paraVer)
            End Sub

            ''' <summary>
            ''' Rebuilds ConstRegister for the series and version: one entry per constant register,
            ''' with its sign and the parameter number of its value. With IsForce the values and
            ''' decimal places are the initial values of the parameter table; without it the
            ''' values held at the same index are kept, and only new entries get initial values.
            ''' </summary>
            Public Sub InitializeConstRegistInfo(ByVal pMe As IL5A_Host, ByVal paraVer As String, ByVal IsForce As Boolean, ByVal seriesDllType As IL5A_Host.DLLType)
                Dim dataNames As List(Of String) = GetParaNameList_ConstData(seriesDllType)
                Dim decimalNames As List(Of String) = GetParaNameList_ConstDecimal(seriesDllType)
                Dim count As Integer = GetMaxCount_LADDERCONST(seriesDllType)
                Dim oldRegister As ConstRegisterItem() = ConstRegister
                Dim newRegister(count - 1) As ConstRegisterItem

                For i As Integer = 0 To count - 1
                    Dim item As New ConstRegisterItem()
                    item.Sign = GetConstSign(i)
                    item.ParamNo = -1

                    Dim pno As Integer = -1
                    If pMe.PAR_GetParameterNoByName(dataNames(i), pno, paraVer, seriesDllType) Then
                        item.ParamNo = pno
                    End If

                    If Not IsForce AndAlso Not IsNothing(oldRegister) AndAlso i < oldRegister.Length AndAlso Not IsNothing(oldRegister(i)) Then
                        item.Data = oldRegister(i).Data
                        item.DecimalPlace = oldRegister(i).DecimalPlace
                    Else
                        item.Data = 0
                        If item.ParamNo >= 0 Then
                            Double.TryParse(GetInitValue(pMe, item.ParamNo, paraVer), item.Data)
                        End If
                        item.DecimalPlace = 0
                        Dim dpno As Integer = -1
                        If pMe.PAR_GetParameterNoByName(decimalNames(i), dpno, paraVer, seriesDllType) Then
                            Integer.TryParse(GetInitValue(pMe, dpno, paraVer), item.DecimalPlace)
                        End If
                    End If
                    newRegister(i) = item
                Next

                ConstRegister = newRegister
            End Sub

            Private Shared Function GetInitValue(ByVal pMe As IL5A_Host, ByVal pno As Integer, ByVal paraVer As String) As String
                Dim initValue As String = String.Empty
                Dim length As Integer = 0
                pMe.PAR_GetInitValue(pno, initValue, length, paraVer)
                Return initValue
            End Function
#End Region

#Region "Shared"
            ''' <summary>
            ''' 定数レジスタの記号 (index 0 is K01)
            ''' </summary>
            Private Shared Function GetConstSign(ByVal index As Integer) As String
                Return "K" & (index + 1).ToString("00")
            End Function

            ''' <summary>
            ''' Key names of the constant register values, in register order (PNO_K01D, ...).
            ''' </summary>
            Public Shared Function GetParaNameList_ConstData(ByVal NeptuneDllType As IL5A_Host.DLLType) As List(Of String)
                Dim names As New List(Of String)
                For i As Integer = 0 To GetMaxCount_LADDERCONST(NeptuneDllType) - 1
                    names.Add("PNO_" & GetConstSign(i) & "D")
                Next
                Return names
            End Function

            ''' <summary>
            ''' Key names of the constant register decimal places, in register order (PNO_K01DP,
            ''' ...).
            ''' </summary>
            Public Shared Function GetParaNameList_ConstDecimal(ByVal NeptuneDllType As IL5A_Host.DLLType) As List(Of String)
                Dim names As New List(Of String)
                For i As Integer = 0 To GetMaxCount_LADDERCONST(NeptuneDllType) - 1
                    names.Add("PNO_" & GetConstSign(i) & "DP")
                Next
                Return names
            End Function

            ''' <summary>
            ''' 定数レジスタ数
            ''' </summary>
            Public Shared Function GetMaxCount_LADDERCONST(ByVal NeptuneDllType As IL5A_Host.DLLType) As Integer
                Return LADDERCONST_COUNT
            End Function

            ''' <summary>
            ''' The ladder step limit of paraVer: the initial value of PNO_LADDER_MAX_STEP in the
            ''' parameter table, 0 when the table has no such parameter.
            ''' </summary>
            Public Shared Function GetMaxStepCount(ByVal pMe As IL5A_Host, ByVal paraVer As String) As Integer
                Dim pno As Integer = -1
                Dim result As Integer = 0
                If pMe.PAR_GetParameterNoByName(KEYNAME_LADDER_MAX_STEP, pno, paraVer) Then
                    Integer.TryParse(GetInitValue(pMe, pno, paraVer), result)
                End If
                Return result
            End Function
#End Region

#Region "Clone"
            ''' <summary>
            ''' Copies the arrays and their entries, so the copy shares nothing with this one.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Dim ResultData As New L5A_DataLadder()
                ResultData.ProgramName = ProgramName
                If IsNothing(BurnOutData) Then
                    ResultData.BurnOutData = Nothing
                Else
                    ResultData.BurnOutData = CType(BurnOutData.Clone, Integer())
                End If
                If IsNothing(LadderCampasData) Then
                    ResultData.LadderCampasData = Nothing
                Else
                    Dim canvas(LadderCampasData.Length - 1) As LadderClass
                    For i As Integer = 0 To canvas.Length - 1
                        If Not IsNothing(LadderCampasData(i)) Then
                            canvas(i) = New LadderClass()
                            canvas(i).StepNum = LadderCampasData(i).StepNum
                        End If
                    Next
                    ResultData.LadderCampasData = canvas
                End If
                If IsNothing(CompileData) Then
                    ResultData.CompileData = Nothing
                Else
                    ResultData.CompileData = CType(CompileData.Clone, Byte())
                End If
                If IsNothing(ConstRegister) Then
                    ResultData.ConstRegister = Nothing
                Else
                    Dim register(ConstRegister.Length - 1) As ConstRegisterItem
                    For i As Integer = 0 To register.Length - 1
                        If Not IsNothing(ConstRegister(i)) Then
                            register(i) = New ConstRegisterItem()
                            register(i).Sign = ConstRegister(i).Sign
                            register(i).ParamNo = ConstRegister(i).ParamNo
                            register(i).Data = ConstRegister(i).Data
                            register(i).DecimalPlace = ConstRegister(i).DecimalPlace
                        End If
                    Next
                    ResultData.ConstRegister = register
                End If
                ResultData.MaxStepCnt = MaxStepCnt
                ResultData.Modified = Modified
                Return ResultData
            End Function
#End Region

#Region "File"
            ''' <summary>
            ''' Returns False if the file is absent or cannot be parsed; this instance is then
            ''' left as it was. A file without constant registers keeps the ones held here (they
            ''' may have been set up by InitializeConstRegistInfo before loading). Modified is not
            ''' changed. (XDocument, because XmlSerializer cannot handle types nested in an
            ''' interface.)
            ''' </summary>
            Public Function Load(ByVal LadderPath As String) As Boolean
                If System.IO.File.Exists(LadderPath) = False Then
                    Return False
                End If
                Try
                    Dim root As XElement = XDocument.Load(LadderPath).Root

                    Dim burnOut As New List(Of Integer)
                    For Each element As XElement In root.Elements("BurnOutData").Elements("int")
                        burnOut.Add(CInt(element))
                    Next
                    Dim canvas As New List(Of LadderClass)
                    For Each element As XElement In root.Elements("LadderCampasData").Elements("LadderClass")
                        Dim item As New LadderClass()
                        item.StepNum = CType(element.Element("StepNum"), Integer?).GetValueOrDefault()
                        canvas.Add(item)
                    Next
                    Dim register As New List(Of ConstRegisterItem)
                    For Each element As XElement In root.Elements("ConstRegister").Elements("ConstRegisterItem")
                        Dim item As New ConstRegisterItem()
                        item.Sign = IL5A_Host.L5A_DataSystem.ReadString(element, "Sign", String.Empty)
                        item.ParamNo = CType(element.Element("ParamNo"), Integer?).GetValueOrDefault(-1)
                        item.Data = CType(element.Element("Data"), Double?).GetValueOrDefault()
                        item.DecimalPlace = CType(element.Element("DecimalPlace"), Integer?).GetValueOrDefault()
                        register.Add(item)
                    Next
                    Dim compile As String = CStr(root.Element("CompileData"))

                    ProgramName = IL5A_Host.L5A_DataSystem.ReadString(root, "ProgramName", String.Empty)
                    BurnOutData = burnOut.ToArray()
                    LadderCampasData = canvas.ToArray()
                    If String.IsNullOrEmpty(compile) Then
                        CompileData = Nothing
                    Else
                        CompileData = Convert.FromBase64String(compile)
                    End If
                    If register.Count > 0 Then
                        ConstRegister = register.ToArray()
                    End If
                    MaxStepCnt = CType(root.Element("MaxStepCnt"), Integer?).GetValueOrDefault()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Writes the ladder to LadderPath (UTF-8), replacing an existing file. CompileData is
            ''' written as Base64 and left out when it is Nothing.
            ''' </summary>
            Public Function Save(ByVal LadderPath As String) As Boolean
                Try
                    Dim root As New XElement("L5A_DataLadder", New XElement("ProgramName", ProgramName))

                    Dim burnOut As New XElement("BurnOutData")
                    If Not IsNothing(BurnOutData) Then
                        For Each value As Integer In BurnOutData
                            burnOut.Add(New XElement("int", value))
                        Next
                    End If
                    root.Add(burnOut)

                    Dim canvas As New XElement("LadderCampasData")
                    If Not IsNothing(LadderCampasData) Then
                        For Each item As LadderClass In LadderCampasData
                            canvas.Add(New XElement("LadderClass", New XElement("StepNum", item.StepNum)))
                        Next
                    End If
                    root.Add(canvas)

                    If Not IsNothing(CompileData) Then
                        root.Add(New XElement("CompileData", Convert.ToBase64String(CompileData)))
                    End If

                    Dim register As New XElement("ConstRegister")
                    If Not IsNothing(ConstRegister) Then
                        For Each item As ConstRegisterItem In ConstRegister
                            register.Add(New XElement("ConstRegisterItem", _
                                                      New XElement("Sign", item.Sign), _
                                                      New XElement("ParamNo", item.ParamNo), _
                                                      New XElement("Data", item.Data), _
                                                      New XElement("DecimalPlace", item.DecimalPlace)))
                        Next
                    End If
                    root.Add(register)

                    root.Add(New XElement("MaxStepCnt", MaxStepCnt))

                    Dim doc As New XDocument(root)
                    doc.Save(LadderPath)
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
        End Class
#End Region

    End Interface

    ''' <summary>
    ''' Ladder settings, saved by XmlSerializer inside L5AProperty. The constructor leaves
    ''' MaxCustomLadderCommand at 0, which L5AProperty.Load reads as "not in the file";
    ''' Initialize sets the defaults.
    ''' </summary>
    Public Class LadderSettings

        Sub New()
            LadderOption = New LadderOptionSettings()
        End Sub

        'カスタムラダーコマンドの最大数
        Public Property MaxCustomLadderCommand() As Integer
        'ラダーオプション
        Public Property LadderOption() As LadderOptionSettings

        ''' <summary>
        ''' 設定内容を初期化します。
        ''' </summary>
        Public Sub Initialize()
            MaxCustomLadderCommand = 10
            LadderOption = New LadderOptionSettings()
            LadderOption.DoubleUT75A = False
        End Sub
    End Class

    ''' <summary>
    ''' ラダーオプション
    ''' </summary>
    Public Class LadderOptionSettings
        'UT75A二重化
        Public Property DoubleUT75A() As Boolean
    End Class

End Namespace
