Namespace L5A_MNG

    Partial Public Interface IL5A_Host

        ''' <summary>
        ''' The system data part of the user file: the model code (standard or detail form), the
        ''' parameter version, the control mode, the versions read from the controller and a few
        ''' settings. Stored as one XML file named by GetFileName.
        ''' </summary>
        Class L5A_DataSystem : Implements ICloneable

#Region "Enum"
            ''' <summary>
            ''' モデルコードの形式. SYS_MSTYPE holds the value as an Integer; -1 means not set yet.
            ''' </summary>
            Public Enum SYS_MSTYPES
                '標準
                STANDARD = 0
                STD = 0
                Light = 0
                MS1 = 0
                '詳細
                DETAIL = 1
                DTL = 1
            End Enum

            ''' <summary>
            ''' SystemdataCheckの種類（実行する操作）
            ''' </summary>
            Public Enum SystemdataCheckType
                Upload_Parameter = 0
                Compare_Parameter = 1
                Upload_Ladder = 2
                Compare_Ladder = 3
                Upload_Pattern = 4
                Compare_Pattern = 5
                Download_All = 6
                Download_Parameter = 7
                Download_Ladder = 8
                Download_Pattern_One = 9
                Download_Pattern = 10
                Delete_Pattern = 11
                Delete_Pattern_One = 12
                Monitor_Ladder = 13
                AllCheckPNO_SYS_CHK_SLOW = 14
                'ファイル比較
                パラーメータチェック = 15
                パターンチェック = 16
                ラダーチェック = 17
                'パターンファイル
                PatternFileRead = 18
                SourcePatternRead = 19
                ClientPatternUpload = 20
                SourcePatternUpload = 21
                ClientPatternDownload = 22
                SourcePatternDownload = 23
            End Enum

            ''' <summary>
            ''' 対応している機種コード (SYS_MODEL). Two codes per series, in the order of
            ''' ModelDLLReference.GetSeriesByModel; a code that is not defined here is not
            ''' supported by this program.
            ''' </summary>
            Public Enum SYS_MODELS
                UT55A = 0
                UT55A_E = 1
                UT35 = 2
                UT35_E = 3
                UM33 = 5
                UP55A = 6
                UP55A_E = 7
                UP35 = 8
                UP35_E = 9
                UT75A = 10
                UT75A_E = 11
            End Enum

            ''' <summary>
            ''' 機種コードの区別 (compared with GetModel). The program controller models (codes 6
            ''' to 9) have step data; AL56RX has constant registers set up before its ladder is
            ''' read.
            ''' </summary>
            Public Enum ModelNo
                AL56RX = 4
                AL56LS = 6
                AL56XHn50 = 7
                AL56XHn60 = 8
                AL56XRX = 9
            End Enum
#End Region

#Region "Structure"
            ''' <summary>
            ''' モデルコード（標準）
            ''' </summary>
            Public Structure SYSCODE_STD_T
                Public SYS_MODEL As Integer
                Public SYS_TYPE1 As Integer
                Public SYS_TYPE2 As Integer
                Public SYS_TYPE3 As Integer
                Public SYS_GUIDE As Integer
                Public SYS_FIXED1 As Integer
                Public SYS_FIXED2 As Integer
                Public SYS_FIXED3 As Integer
                Public SYS_RSPDI As Integer
                Public SYS_LPS As Integer
                Public SYS_PWR As Integer
                Public SYS_TREAT As Integer
                Public SYS_HBA As Integer
                Public SYS_PROG As Integer
                Public SYS_CP As Integer
                Public SYS_TOKU As String
                Public DUMMY_UT35J As Integer
                Public SYS_RET As Integer
                Public SYS_REMOTE_AI As Integer
                Public SYS_AL As Integer
                Public SYS_PT As Integer
                Public SYS_MDL As Integer
                Public SYS_RSP As Integer
            End Structure

            ''' <summary>
            ''' モデルコード（詳細）
            ''' </summary>
            Public Structure SYSCODE_DTL_T
                Public SYS_MODEL As Integer
                Public SYS_TYPE1 As Integer
                Public SYS_TYPE2 As Integer
                Public SYS_TYPE3 As Integer
                Public SYS_GUIDE As Integer
                Public SYS_FIXED As Integer
                Public SYS_OUTPUT1 As Integer
                Public SYS_OUTPUT2 As Integer
                Public SYS_PWR As Integer
                Public SYS_TREAT As Integer
                Public SYS_HBA As Integer
                Public SYS_RET As Integer
                Public SYS_E1 As Integer
                Public SYS_E2 As Integer
                Public SYS_E3 As Integer
                Public SYS_E4 As Integer
                Public SYS_PROG As Integer
                Public SYS_TOKU As String
            End Structure
#End Region

#Region "Field"
            ''' <summary>
            ''' モデルコード（標準）. A field, so callers can set its members in place.
            ''' </summary>
            Public SYSCODE_STD As SYSCODE_STD_T
            ''' <summary>
            ''' モデルコード（詳細）
            ''' </summary>
            Public SYSCODE_DTL As SYSCODE_DTL_T
#End Region

#Region "Property"
            'モデルコードの形式 (SYS_MSTYPES, -1: 未設定)
            Public Property SYS_MSTYPE() As Integer
            'パラメータバージョン
            Public Property PARA_VER() As String
            '制御モード
            Public Property CTLMD() As Integer
            'サンプリング周期
            Public Property SMP() As Integer
            'ラダー使用 (1: 使用)
            Public Property LADDER_USE() As Integer
            'データを作成したロケールID
            Public Property LCID() As Integer
            'パスワード (MD5)
            Public Property Password() As String
            'MCUバージョン
            Public Property MCU_VER() As String
            'DCUバージョン
            Public Property DCU_VER() As String
            'ECUバージョン E1～E4
            Public Property ECU_VER_E1() As String
            Public Property ECU_VER_E2() As String
            Public Property ECU_VER_E3() As String
            Public Property ECU_VER_E4() As String
            'ハードウェアバージョン
            Public Property SYS_HVER() As String

            ''' <summary>
            ''' Not written to or read from the file.
            ''' </summary>
            Public Property Modified() As Boolean
#End Region

            ''' <summary>
            ''' No model code type yet (-1); the locale is the current culture's, so a saved file
            ''' records where its numbers were written.
            ''' </summary>
            Sub New()
                SYS_MSTYPE = -1
                PARA_VER = String.Empty
                CTLMD = 0
                SMP = 0
                LADDER_USE = 0
                LCID = System.Globalization.CultureInfo.CurrentCulture.LCID
                Password = String.Empty
                ClearCodes()
                ClearVersions()
                Modified = False
            End Sub

#Region "Method"
            ''' <summary>
            ''' Resets both model codes and the versions, then sets the model code and type 1 of
            ''' the first model of the given series (SYS_MODELS in order, type 1 from 0 to 9). An
            ''' unknown series leaves them 0. The other members are kept.
            ''' </summary>
            Public Sub Initialize(ByVal dllType As DLLType)
                ClearCodes()
                ClearVersions()
                For Each model As Integer In [Enum].GetValues(GetType(SYS_MODELS))
                    For type1 As Integer = 0 To 9
                        If ModelDLLReference.GetSeriesByModel(model, type1) = dllType Then
                            SYSCODE_STD.SYS_MODEL = model
                            SYSCODE_STD.SYS_TYPE1 = type1
                            SYSCODE_DTL.SYS_MODEL = model
                            SYSCODE_DTL.SYS_TYPE1 = type1
                            Exit Sub
                        End If
                    Next
                Next
            End Sub

            Private Sub ClearCodes()
                SYSCODE_STD = New SYSCODE_STD_T()
                SYSCODE_STD.SYS_TOKU = String.Empty
                SYSCODE_DTL = New SYSCODE_DTL_T()
                SYSCODE_DTL.SYS_TOKU = String.Empty
            End Sub

            Private Sub ClearVersions()
                MCU_VER = String.Empty
                DCU_VER = String.Empty
                ECU_VER_E1 = String.Empty
                ECU_VER_E2 = String.Empty
                ECU_VER_E3 = String.Empty
                ECU_VER_E4 = String.Empty
                SYS_HVER = String.Empty
            End Sub

            ''' <summary>
            ''' 機種コード: from the detail code when SYS_MSTYPE is 1, else from the standard code.
            ''' </summary>
            Public Function GetModel() As Integer
                If SYS_MSTYPE = SYS_MSTYPES.DETAIL Then
                    Return SYSCODE_DTL.SYS_MODEL
                End If
                Return SYSCODE_STD.SYS_MODEL
            End Function

            ''' <summary>
            ''' タイプ1: from the same code as GetModel.
            ''' </summary>
            Public Function GetSYS_TYPE1() As Integer
                If SYS_MSTYPE = SYS_MSTYPES.DETAIL Then
                    Return SYSCODE_DTL.SYS_TYPE1
                End If
                Return SYSCODE_STD.SYS_TYPE1
            End Function

            ''' <summary>
            ''' True when the given model and type 1 belong to the same DLL series as this data.
            ''' </summary>
            Public Function IsEqualsDLLType(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As Boolean
                Return ModelDLLReference.GetSeriesByModel(GetModel(), GetSYS_TYPE1()) = _
                       ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1)
            End Function

            ''' <summary>UT35J (series UT30J)</summary>
            Public Shared Function IsUT35J(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As Boolean
                Return ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1) = DLLType.UT35J
            End Function

            ''' <summary>UT35L (series UT30L)</summary>
            Public Shared Function IsUT35L(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As Boolean
                Return ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1) = DLLType.UT35L
            End Function

            ''' <summary>UT35E (series UT32E)</summary>
            Public Shared Function IsUT35E(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As Boolean
                Return ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1) = DLLType.UT32E
            End Function

            ''' <summary>
            ''' True when both hold the same model code: the same code type and every member of
            ''' that code equal.
            ''' </summary>
            Private Function IsEqualsMSCode(ByVal other As L5A_DataSystem) As Boolean
                If SYS_MSTYPE <> other.SYS_MSTYPE Then
                    Return False
                End If
                If SYS_MSTYPE = SYS_MSTYPES.DETAIL Then
                    Return SYSCODE_DTL.Equals(other.SYSCODE_DTL)
                End If
                Return SYSCODE_STD.Equals(other.SYSCODE_STD)
            End Function

            ''' <summary>
            ''' Checks this data against other (the controller's or another file's) before the
            ''' operation checkType. Compares: the series only; the whole model code; the model
            ''' code and the control mode; the model code with the ladder in use on both; the
            ''' control mode only; or the pattern items (PatternDataCompare) and the model code.
            ''' Kinds that need no check give True.
            ''' </summary>
            Public Function SystemdataCheck(ByVal other As L5A_DataSystem, ByVal checkType As SystemdataCheckType) As Boolean
                Select Case checkType
                    Case SystemdataCheckType.Compare_Parameter, SystemdataCheckType.Compare_Pattern
                        Return IsEqualsDLLType(other.GetModel(), other.GetSYS_TYPE1())
                    Case SystemdataCheckType.Download_All, SystemdataCheckType.Download_Parameter, _
                         SystemdataCheckType.パラーメータチェック
                        Return IsEqualsMSCode(other)
                    Case SystemdataCheckType.Upload_Parameter, SystemdataCheckType.Upload_Ladder, _
                         SystemdataCheckType.Monitor_Ladder
                        Return IsEqualsMSCode(other) AndAlso CTLMD = other.CTLMD
                    Case SystemdataCheckType.Compare_Ladder, SystemdataCheckType.ラダーチェック
                        Return IsEqualsMSCode(other) AndAlso LADDER_USE = 1 AndAlso other.LADDER_USE = 1
                    Case SystemdataCheckType.Download_Ladder
                        Return CTLMD = other.CTLMD
                    Case SystemdataCheckType.Upload_Pattern, SystemdataCheckType.Download_Pattern, _
                         SystemdataCheckType.Download_Pattern_One, SystemdataCheckType.Delete_Pattern, _
                         SystemdataCheckType.Delete_Pattern_One, SystemdataCheckType.パターンチェック
                        Return PatternDataCompare(other, False) AndAlso IsEqualsMSCode(other)
                    Case Else
                        Return True
                End Select
            End Function

            ''' <summary>
            ''' True when the pattern data of other fits this data: the same series and the same
            ''' program function (SYS_PROG of the code in use). With IsCheckVersion the parameter
            ''' versions must match as well.
            ''' </summary>
            Public Function PatternDataCompare(ByVal other As L5A_DataSystem, ByVal IsCheckVersion As Boolean) As Boolean
                If Not IsEqualsDLLType(other.GetModel(), other.GetSYS_TYPE1()) Then
                    Return False
                End If
                If GetSYS_PROG() <> other.GetSYS_PROG() Then
                    Return False
                End If
                If IsCheckVersion AndAlso Not String.Equals(PARA_VER, other.PARA_VER) Then
                    Return False
                End If
                Return True
            End Function

            Private Function GetSYS_PROG() As Integer
                If SYS_MSTYPE = SYS_MSTYPES.DETAIL Then
                    Return SYSCODE_DTL.SYS_PROG
                End If
                Return SYSCODE_STD.SYS_PROG
            End Function

            ''' <summary>
            ''' The members are values, strings or structures of them, so a member-wise copy is
            ''' independent. Modified is copied as well.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Return Me.MemberwiseClone()
            End Function

            ''' <summary>
            ''' Returns False if the file is absent or cannot be parsed; this instance is then
            ''' left as it was. A missing element keeps its current value. Modified is not
            ''' changed.
            ''' </summary>
            Public Function Load(ByVal SystemPath As String) As Boolean
                If System.IO.File.Exists(SystemPath) = False Then
                    Return False
                End If
                Try
                    Dim root As XElement = XDocument.Load(SystemPath).Root
                    Dim ReadData As L5A_DataSystem = CType(Me.Clone(), L5A_DataSystem)

                    ReadData.SYS_MSTYPE = ReadInteger(root, "SYS_MSTYPE", ReadData.SYS_MSTYPE)
                    ReadData.PARA_VER = ReadString(root, "PARA_VER", ReadData.PARA_VER)
                    ReadData.CTLMD = ReadInteger(root, "CTLMD", ReadData.CTLMD)
                    ReadData.SMP = ReadInteger(root, "SMP", ReadData.SMP)
                    ReadData.LADDER_USE = ReadInteger(root, "LADDER_USE", ReadData.LADDER_USE)
                    ReadData.LCID = ReadInteger(root, "LCID", ReadData.LCID)
                    ReadData.Password = ReadString(root, "Password", ReadData.Password)
                    ReadData.MCU_VER = ReadString(root, "MCU_VER", ReadData.MCU_VER)
                    ReadData.DCU_VER = ReadString(root, "DCU_VER", ReadData.DCU_VER)
                    ReadData.ECU_VER_E1 = ReadString(root, "ECU_VER_E1", ReadData.ECU_VER_E1)
                    ReadData.ECU_VER_E2 = ReadString(root, "ECU_VER_E2", ReadData.ECU_VER_E2)
                    ReadData.ECU_VER_E3 = ReadString(root, "ECU_VER_E3", ReadData.ECU_VER_E3)
                    ReadData.ECU_VER_E4 = ReadString(root, "ECU_VER_E4", ReadData.ECU_VER_E4)
                    ReadData.SYS_HVER = ReadString(root, "SYS_HVER", ReadData.SYS_HVER)

                    Dim std As XElement = root.Element("SYSCODE_STD")
                    If Not IsNothing(std) Then
                        With ReadData.SYSCODE_STD
                            .SYS_MODEL = ReadInteger(std, "SYS_MODEL", .SYS_MODEL)
                            .SYS_TYPE1 = ReadInteger(std, "SYS_TYPE1", .SYS_TYPE1)
                            .SYS_TYPE2 = ReadInteger(std, "SYS_TYPE2", .SYS_TYPE2)
                            .SYS_TYPE3 = ReadInteger(std, "SYS_TYPE3", .SYS_TYPE3)
                            .SYS_GUIDE = ReadInteger(std, "SYS_GUIDE", .SYS_GUIDE)
                            .SYS_FIXED1 = ReadInteger(std, "SYS_FIXED1", .SYS_FIXED1)
                            .SYS_FIXED2 = ReadInteger(std, "SYS_FIXED2", .SYS_FIXED2)
                            .SYS_FIXED3 = ReadInteger(std, "SYS_FIXED3", .SYS_FIXED3)
                            .SYS_RSPDI = ReadInteger(std, "SYS_RSPDI", .SYS_RSPDI)
                            .SYS_LPS = ReadInteger(std, "SYS_LPS", .SYS_LPS)
                            .SYS_PWR = ReadInteger(std, "SYS_PWR", .SYS_PWR)
                            .SYS_TREAT = ReadInteger(std, "SYS_TREAT", .SYS_TREAT)
                            .SYS_HBA = ReadInteger(std, "SYS_HBA", .SYS_HBA)
                            .SYS_PROG = ReadInteger(std, "SYS_PROG", .SYS_PROG)
                            .SYS_CP = ReadInteger(std, "SYS_CP", .SYS_CP)
                            .SYS_TOKU = ReadString(std, "SYS_TOKU", .SYS_TOKU)
                            .DUMMY_UT35J = ReadInteger(std, "DUMMY_UT35J", .DUMMY_UT35J)
                            .SYS_RET = ReadInteger(std, "SYS_RET", .SYS_RET)
                            .SYS_REMOTE_AI = ReadInteger(std, "SYS_REMOTE_AI", .SYS_REMOTE_AI)
                            .SYS_AL = ReadInteger(std, "SYS_AL", .SYS_AL)
                            .SYS_PT = ReadInteger(std, "SYS_PT", .SYS_PT)
                            .SYS_MDL = ReadInteger(std, "SYS_MDL", .SYS_MDL)
                            .SYS_RSP = ReadInteger(std, "SYS_RSP", .SYS_RSP)
                        End With
                    End If

                    Dim dtl As XElement = root.Element("SYSCODE_DTL")
                    If Not IsNothing(dtl) Then
                        With ReadData.SYSCODE_DTL
                            .SYS_MODEL = ReadInteger(dtl, "SYS_MODEL", .SYS_MODEL)
                            .SYS_TYPE1 = ReadInteger(dtl, "SYS_TYPE1", .SYS_TYPE1)
                            .SYS_TYPE2 = ReadInteger(dtl, "SYS_TYPE2", .SYS_TYPE2)
                            .SYS_TYPE3 = ReadInteger(dtl, "SYS_TYPE3", .SYS_TYPE3)
                            .SYS_GUIDE = ReadInteger(dtl, "SYS_GUIDE", .SYS_GUIDE)
                            .SYS_FIXED = ReadInteger(dtl, "SYS_FIXED", .SYS_FIXED)
                            .SYS_OUTPUT1 = ReadInteger(dtl, "SYS_OUTPUT1", .SYS_OUTPUT1)
                            .SYS_OUTPUT2 = ReadInteger(dtl, "SYS_OUTPUT2", .SYS_OUTPUT2)
                            .SYS_PWR = ReadInteger(dtl, "SYS_PWR", .SYS_PWR)
                            .SYS_TREAT = ReadInteger(dtl, "SYS_TREAT", .SYS_TREAT)
                            .SYS_HBA = ReadInteger(dtl, "SYS_HBA", .SYS_HBA)
                            .SYS_RET = ReadInteger(dtl, "SYS_RET", .SYS_RET)
                            .SYS_E1 = ReadInteger(dtl, "SYS_E1", .SYS_E1)
                            .SYS_E2 = ReadInteger(dtl, "SYS_E2", .SYS_E2)
                            .SYS_E3 = ReadInteger(dtl, "SYS_E3", .SYS_E3)
                            .SYS_E4 = ReadInteger(dtl, "SYS_E4", .SYS_E4)
                            .SYS_PROG = ReadInteger(dtl, "SYS_PROG", .SYS_PROG)
                            .SYS_TOKU = ReadString(dtl, "SYS_TOKU", .SYS_TOKU)
                        End With
                    End If

                    ' Me cannot be replaced, so the values read are copied back in one go.
                    SYS_MSTYPE = ReadData.SYS_MSTYPE
                    PARA_VER = ReadData.PARA_VER
                    CTLMD = ReadData.CTLMD
                    SMP = ReadData.SMP
                    LADDER_USE = ReadData.LADDER_USE
                    LCID = ReadData.LCID
                    Password = ReadData.Password
                    MCU_VER = ReadData.MCU_VER
                    DCU_VER = ReadData.DCU_VER
                    ECU_VER_E1 = ReadData.ECU_VER_E1
                    ECU_VER_E2 = ReadData.ECU_VER_E2
                    ECU_VER_E3 = ReadData.ECU_VER_E3
                    ECU_VER_E4 = ReadData.ECU_VER_E4
                    SYS_HVER = ReadData.SYS_HVER
                    SYSCODE_STD = ReadData.SYSCODE_STD
                    SYSCODE_DTL = ReadData.SYSCODE_DTL
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Writes every member except Modified to SystemPath (UTF-8), replacing an existing
            ''' file. Numbers are written by XmlConvert (culture invariant).
            ''' </summary>
            Public Function Save(ByVal SystemPath As String) As Boolean
                Try
                    Dim std As New XElement("SYSCODE_STD", _
                        New XElement("SYS_MODEL", SYSCODE_STD.SYS_MODEL), _
                        New XElement("SYS_TYPE1", SYSCODE_STD.SYS_TYPE1), _
                        New XElement("SYS_TYPE2", SYSCODE_STD.SYS_TYPE2), _
                        New XElement("SYS_TYPE3", SYSCODE_STD.SYS_TYPE3), _
                        New XElement("SYS_GUIDE", SYSCODE_STD.SYS_GUIDE), _
                        New XElement("SYS_FIXED1", SYSCODE_STD.SYS_FIXED1), _
                        New XElement("SYS_FIXED2", SYSCODE_STD.SYS_FIXED2), _
                        New XElement("SYS_FIXED3", SYSCODE_STD.SYS_FIXED3), _
                        New XElement("SYS_RSPDI", SYSCODE_STD.SYS_RSPDI), _
                        New XElement("SYS_LPS", SYSCODE_STD.SYS_LPS), _
                        New XElement("SYS_PWR", SYSCODE_STD.SYS_PWR), _
                        New XElement("SYS_TREAT", SYSCODE_STD.SYS_TREAT), _
                        New XElement("SYS_HBA", SYSCODE_STD.SYS_HBA), _
                        New XElement("SYS_PROG", SYSCODE_STD.SYS_PROG), _
                        New XElement("SYS_CP", SYSCODE_STD.SYS_CP), _
                        New XElement("SYS_TOKU", If(SYSCODE_STD.SYS_TOKU, String.Empty)), _
                        New XElement("DUMMY_UT35J", SYSCODE_STD.DUMMY_UT35J), _
                        New XElement("SYS_RET", SYSCODE_STD.SYS_RET), _
                        New XElement("SYS_REMOTE_AI", SYSCODE_STD.SYS_REMOTE_AI), _
                        New XElement("SYS_AL", SYSCODE_STD.SYS_AL), _
                        New XElement("SYS_PT", SYSCODE_STD.SYS_PT), _
                        New XElement("SYS_MDL", SYSCODE_STD.SYS_MDL), _
                        New XElement("SYS_RSP", SYSCODE_STD.SYS_RSP))
                    Dim dtl As New XElement("SYSCODE_DTL", _
                        New XElement("SYS_MODEL", SYSCODE_DTL.SYS_MODEL), _
                        New XElement("SYS_TYPE1", SYSCODE_DTL.SYS_TYPE1), _
                        New XElement("SYS_TYPE2", SYSCODE_DTL.SYS_TYPE2), _
                        New XElement("SYS_TYPE3", SYSCODE_DTL.SYS_TYPE3), _
                        New XElement("SYS_GUIDE", SYSCODE_DTL.SYS_GUIDE), _
                        New XElement("SYS_FIXED", SYSCODE_DTL.SYS_FIXED), _
                        New XElement("SYS_OUTPUT1", SYSCODE_DTL.SYS_OUTPUT1), _
                        New XElement("SYS_OUTPUT2", SYSCODE_DTL.SYS_OUTPUT2), _
                        New XElement("SYS_PWR", SYSCODE_DTL.SYS_PWR), _
                        New XElement("SYS_TREAT", SYSCODE_DTL.SYS_TREAT), _
                        New XElement("SYS_HBA", SYSCODE_DTL.SYS_HBA), _
                        New XElement("SYS_RET", SYSCODE_DTL.SYS_RET), _
                        New XElement("SYS_E1", SYSCODE_DTL.SYS_E1), _
                        New XElement("SYS_E2", SYSCODE_DTL.SYS_E2), _
                        New XElement("SYS_E3", SYSCODE_DTL.SYS_E3), _
                        New XElement("SYS_E4", SYSCODE_DTL.SYS_E4), _
                        New XElement("SYS_PROG", SYSCODE_DTL.SYS_PROG), _
                        New XElement("SYS_TOKU", If(SYSCODE_DTL.SYS_TOKU, String.Empty)))
                    Dim doc As New XDocument(New XElement("L5A_DataSystem", _
                        New XElement("SYS_MSTYPE", SYS_MSTYPE), _
                        std, _
                        dtl, _
                        New XElement("PARA_VER", If(PARA_VER, String.Empty)), _
                        New XElement("CTLMD", CTLMD), _
                        New XElement("SMP", SMP), _
                        New XElement("LADDER_USE", LADDER_USE), _
                        New XElement("LCID", LCID), _
                        New XElement("Password", If(Password, String.Empty)), _
                        New XElement("MCU_VER", If(MCU_VER, String.Empty)), _
                        New XElement("DCU_VER", If(DCU_VER, String.Empty)), _
                        New XElement("ECU_VER_E1", If(ECU_VER_E1, String.Empty)), _
                        New XElement("ECU_VER_E2", If(ECU_VER_E2, String.Empty)), _
                        New XElement("ECU_VER_E3", If(ECU_VER_E3, String.Empty)), _
                        New XElement("ECU_VER_E4", If(ECU_VER_E4, String.Empty)), _
                        New XElement("SYS_HVER", If(SYS_HVER, String.Empty))))
                    doc.Save(SystemPath)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function

            Private Shared Function ReadInteger(ByVal parent As XElement, ByVal name As String, ByVal current As Integer) As Integer
                Dim element As XElement = parent.Element(name)
                If IsNothing(element) Then
                    Return current
                End If
                Return CInt(element)
            End Function

            Private Shared Function ReadString(ByVal parent As XElement, ByVal name As String, ByVal current As String) As String
                Dim element As XElement = parent.Element(name)
                If IsNothing(element) Then
                    Return current
                End If
                Return element.Value
            End Function

            ''' <summary>
            ''' The entry name inside the user file.
            ''' </summary>
            Public Function GetFileName() As String
                Return Me.GetType.Name & ".xml"
            End Function
#End Region

        End Class

    End Interface

End Namespace
