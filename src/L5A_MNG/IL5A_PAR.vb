Namespace L5A_MNG

    ''' <summary>
    ''' Plug-in contract PAR (parameter editor). The host sets the properties before each Show,
    ''' ShowCustom or print call and handles the events.
    ''' </summary>
    Public Interface IL5A_PAR

#Region "Event"
        ''' <summary>プログラムデータの初期化要求</summary>
        Event InitializePROGData(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE)
        ''' <summary>ウィザードの保存要求</summary>
        Event SaveWizard()
        ''' <summary>ウィザードの中止</summary>
        Event AbortWizard()
        ''' <summary>パラメータDLLの同期要求</summary>
        Event SynchronizeParameterDLL()
        ''' <summary>
        ''' パラメータグループ印刷要求. groupName is the title the host passes on to its group
        ''' selection (an empty string when printing is started from the host menu).
        ''' </summary>
        Event PrintParameterGroup(ByVal groupName As String)
#End Region

#Region "Property"
        ''' <summary>プラグイン情報</summary>
        ReadOnly Property PluginInfo() As PluginInformation
        ''' <summary>ホスト</summary>
        Property Host() As IL5A_Host
        ''' <summary>コンディション</summary>
        Property L5AStatus() As IL5A_Host.L5AStatus
        ''' <summary>編集対象のパラメータデータ</summary>
        Property DataParameter() As L5A_DataParameter
        ''' <summary>パラメータバージョン</summary>
        Property PARA_VER() As String
        ''' <summary>表示レベル</summary>
        Property LEVL_PARA() As Integer
        ''' <summary>内部リレーの背景色 (ARGB)</summary>
        Property Irelay_BackColor() As Integer
        ''' <summary>Dレジスタの背景色 (ARGB)</summary>
        Property Dreg_BackColor() As Integer
        ''' <summary>カスタムディスプレイ選択項目色 (ARGB)</summary>
        Property CustomDispSelectionItemColor() As Integer
        ''' <summary>カスタムディスプレイマウスオーバー項目色 (ARGB)</summary>
        Property CustomDispMouseOverItemColor() As Integer
        ''' <summary>データパラメータの画面構成色 (ARGB)</summary>
        Property SPPTNLP1Color() As Integer
        ''' <summary>データパラメータの画面構成色 (ARGB)</summary>
        Property SPPTNLP2Color() As Integer
        ''' <summary>パラメータ画面が表示中</summary>
        ReadOnly Property IsExecute() As Boolean
        ''' <summary>カスタム画面が表示中</summary>
        ReadOnly Property isExecute_Custom() As Boolean
        ''' <summary>ウィザードから保存が要求されている</summary>
        ReadOnly Property WizardSave() As Boolean
        ''' <summary>ウィザード保存の結果</summary>
        Property WizardSaveResult() As Boolean
        ''' <summary>印刷レベル</summary>
        Property PRINT_LEVL_PARA() As Integer
        ''' <summary>印刷するシステムデータ</summary>
        Property PRINT_SYSTEMDATA() As SystemDataInformation()
        ''' <summary>印刷タイトル</summary>
        Property PRINT_TITLE() As String
#End Region

#Region "Method"
        ''' <summary>パラメータ画面の表示</summary>
        Sub Show()
        ''' <summary>カスタム画面の表示 (index 0 to 4)</summary>
        Sub ShowCustom(ByVal index As Integer)
        ''' <summary>DataParameterの再表示</summary>
        Sub ReloadData()
        ''' <summary>IMEモードの切替え</summary>
        Sub ChangeImeMode()
        ''' <summary>プライベート機能の切替え</summary>
        Sub ChangePrivateFunction()
        ''' <summary>印刷の初期化</summary>
        Sub Print_Init()
        ''' <summary>
        ''' 1ページ分の印刷. headerEnd and footerStart are the Y positions left free by the host's
        ''' header and footer; the plug-in sets e.HasMorePages.
        ''' </summary>
        Sub GetPrintPage(ByVal data As L5A_DataParameter, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer, ByVal printGroup As List(Of ParameterInfomation))
        ''' <summary>シンプルCSVのパラメータ部の行</summary>
        Function GetCSVPrintParaInfo(ByVal data As L5A_DataParameter) As List(Of String)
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
        ''' One parameter: its key name, number, value text and the attributes read from the
        ''' parameter table. A class, so callers change an entry in place through the array.
        ''' </summary>
        Class ParameterInfomation : Implements ICloneable

            'パラメータキー名
            Public Property paraKeyName() As String
            'パラメータ№
            Public Property paramNo() As Integer
            'パラメータID
            Public Property ParaID() As String
            'データ(表示文字列)
            Public Property ParaData() As String
            'データタイプ
            Public Property ParaType() As IL5A_Host.TE_PARA_TYPE
            '小数点位置
            Public Property ParaDecimalPoint() As Integer
            '属性
            Public Property ParaAttr() As Integer
            '最大バイト長
            Public Property ParaMaxByteLength() As Integer
            'マーク
            Public Property ParaMark() As String
            '表示名
            Public Property ParaDispName() As String
            '実数型
            Public Property IsFloat() As Boolean
            'スキップ対象
            Public Property IsSkip() As Boolean
            '通信設定パラメータ
            Public Property IsCommunicationSettingParameter() As Boolean
            'カスタム表示対象パラメータ
            Public Property IsCustomDispParameter() As Boolean
            '更新フラグ
            Public Property Flg_UpDate() As Boolean

            ''' <summary>
            ''' All members are values or strings, so a member-wise copy is independent.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Return Me.MemberwiseClone()
            End Function

            ''' <summary>
            ''' One element per member, values written by XmlConvert (culture invariant). The data
            ''' files are written this way because XmlSerializer cannot handle types nested in an
            ''' interface (it refuses the declaring interface).
            ''' </summary>
            Friend Function ToXElement() As XElement
                Return New XElement("ParameterInfomation", _
                    New XElement("paraKeyName", paraKeyName), _
                    New XElement("paramNo", paramNo), _
                    New XElement("ParaID", ParaID), _
                    New XElement("ParaData", ParaData), _
                    New XElement("ParaType", CInt(ParaType)), _
                    New XElement("ParaDecimalPoint", ParaDecimalPoint), _
                    New XElement("ParaAttr", ParaAttr), _
                    New XElement("ParaMaxByteLength", ParaMaxByteLength), _
                    New XElement("ParaMark", ParaMark), _
                    New XElement("ParaDispName", ParaDispName), _
                    New XElement("IsFloat", IsFloat), _
                    New XElement("IsSkip", IsSkip), _
                    New XElement("IsCommunicationSettingParameter", IsCommunicationSettingParameter), _
                    New XElement("IsCustomDispParameter", IsCustomDispParameter), _
                    New XElement("Flg_UpDate", Flg_UpDate))
            End Function

            ''' <summary>
            ''' Reads an element written by ToXElement. A missing member is left at its default
            ''' (empty text, 0 or False).
            ''' </summary>
            Friend Shared Function FromXElement(ByVal element As XElement) As ParameterInfomation
                Dim result As New ParameterInfomation()
                result.paraKeyName = IL5A_Host.L5A_DataSystem.ReadString(element, "paraKeyName", String.Empty)
                result.paramNo = CType(element.Element("paramNo"), Integer?).GetValueOrDefault()
                result.ParaID = IL5A_Host.L5A_DataSystem.ReadString(element, "ParaID", String.Empty)
                result.ParaData = IL5A_Host.L5A_DataSystem.ReadString(element, "ParaData", String.Empty)
                result.ParaType = CType(CType(element.Element("ParaType"), Integer?).GetValueOrDefault(), IL5A_Host.TE_PARA_TYPE)
                result.ParaDecimalPoint = CType(element.Element("ParaDecimalPoint"), Integer?).GetValueOrDefault()
                result.ParaAttr = CType(element.Element("ParaAttr"), Integer?).GetValueOrDefault()
                result.ParaMaxByteLength = CType(element.Element("ParaMaxByteLength"), Integer?).GetValueOrDefault()
                result.ParaMark = IL5A_Host.L5A_DataSystem.ReadString(element, "ParaMark", String.Empty)
                result.ParaDispName = IL5A_Host.L5A_DataSystem.ReadString(element, "ParaDispName", String.Empty)
                result.IsFloat = CType(element.Element("IsFloat"), Boolean?).GetValueOrDefault()
                result.IsSkip = CType(element.Element("IsSkip"), Boolean?).GetValueOrDefault()
                result.IsCommunicationSettingParameter = CType(element.Element("IsCommunicationSettingParameter"), Boolean?).GetValueOrDefault()
                result.IsCustomDispParameter = CType(element.Element("IsCustomDispParameter"), Boolean?).GetValueOrDefault()
                result.Flg_UpDate = CType(element.Element("Flg_UpDate"), Boolean?).GetValueOrDefault()
                Return result
            End Function
        End Class

        ''' <summary>
        ''' One system data line for the parameter print: a title and its value text.
        ''' </summary>
        Class SystemDataInformation
            '項目名
            Public Property Name() As String
            'データ
            Public Property Data() As String
        End Class

        ''' <summary>
        ''' The parameter part of the user file: the list of parameters. Stored as one XML file
        ''' named by GetFileName.
        ''' </summary>
        Class L5A_DataParameter : Implements ICloneable

#Region "Enum"
            ''' <summary>
            ''' Values of ParameterInfomation.ParaType that callers test against. Type 8 is the
            ''' text type whose data is never converted as a number.
            ''' </summary>
            Public Enum ParameterType
                ParaTypeVariableLength = 8
            End Enum
#End Region

            ''' <summary>パラメータ一覧</summary>
            Public paramInfo() As ParameterInfomation

            ''' <summary>
            ''' Not written to or read from the file.
            ''' </summary>
            Public Property Modified() As Boolean

            Sub New()
                paramInfo = New ParameterInfomation() {}
                Modified = False
            End Sub

            ''' <summary>
            ''' Copies every entry through its own Clone; Modified is copied as well.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Dim ResultData As New L5A_DataParameter()
                If IsNothing(paramInfo) Then
                    ResultData.paramInfo = Nothing
                Else
                    ReDim ResultData.paramInfo(paramInfo.Length - 1)
                    For i As Integer = 0 To paramInfo.Length - 1
                        If Not IsNothing(paramInfo(i)) Then
                            ResultData.paramInfo(i) = CType(paramInfo(i).Clone, ParameterInfomation)
                        End If
                    Next
                End If
                ResultData.Modified = Modified
                Return ResultData
            End Function

            ''' <summary>
            ''' Returns False if the file is absent or cannot be parsed; this instance is then
            ''' left as it was. Modified is not changed.
            ''' </summary>
            Public Function Load(ByVal ParameterPath As String) As Boolean
                If System.IO.File.Exists(ParameterPath) = False Then
                    Return False
                End If
                Try
                    Dim doc As XDocument = XDocument.Load(ParameterPath)
                    Dim list As New List(Of ParameterInfomation)
                    Dim parent As XElement = doc.Root.Element("paramInfo")
                    If Not IsNothing(parent) Then
                        For Each element As XElement In parent.Elements("ParameterInfomation")
                            list.Add(ParameterInfomation.FromXElement(element))
                        Next
                    End If
                    paramInfo = list.ToArray()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Writes paramInfo to ParameterPath (UTF-8), replacing an existing file.
            ''' </summary>
            Public Function Save(ByVal ParameterPath As String) As Boolean
                Try
                    Dim parent As New XElement("paramInfo")
                    If Not IsNothing(paramInfo) Then
                        For Each item As ParameterInfomation In paramInfo
                            parent.Add(item.ToXElement())
                        Next
                    End If
                    Dim doc As New XDocument(New XElement("L5A_DataParameter", parent))
                    doc.Save(ParameterPath)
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
        End Class
#End Region

    End Interface

End Namespace
