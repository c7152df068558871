Imports System.Reflection
Imports System.String
Imports System.IO
Imports System.Xml.Serialization
Imports PARA_VER_CheckType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.PARA_VER_CheckType, L5AStatus = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5AStatus, L5A_DataSystem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements L5A_MNG.IL5A_Host

    ''' <summary>
    ''' Decides whether a typed key should be refused in a numeric field: True means the key breaks
    ''' a rule (a non-digit, a digit placed before a minus sign, or a part already at its digit
    ''' limit), False means it may be entered. sNotSelsText is the text that the limits are measured
    ''' against; the caret position lControlSelStart is 0-based.
    ''' </summary>
    Private Function OthersCheck(KeyAscii As Integer, lControlSelStart As Long, sNotSelsText As String _
    , lControlSelLength As Long, nIntegerLength As Integer, nDecimalLength As Integer, Optional ByVal specialValue As Integer = Nothing) As Boolean
        Dim nDp As Integer

        Dim DecimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        If Not Char.IsDigit(Chr(KeyAscii)) Then

            ' IsTimeFormat is Private and reachable only through the interface it implements, so
            ' the call goes through a cast to IL5A_Host.
            Dim overrided = DirectCast(Me, L5A_MNG.IL5A_Host).IsTimeFormat(specialValue)
            ' Every non-digit is refused except a literal "." when specialValue is one of the
            ' time-format codes. That "." is then measured by the digit-limit checks below like a
            ' digit would be. The check is for "." itself, not the culture's decimal separator.
            If Not overrided Or Not Chr(KeyAscii).Equals("."c) Then
                Return True
            End If
        ElseIf lControlSelStart = 0 And InStr(sNotSelsText, "-") <> 0 Then
            Return True
        End If

        ' InStr is 1-based and returns 0 when the separator is absent, so nDp = 0 means the text
        ' has no decimal part yet.
        nDp = InStr(sNotSelsText, DecimalSeparator)

        ' Comparing the 0-based caret with the 1-based separator position: for "12.3", nDp is 3,
        ' and a caret at 3 or beyond sits after the separator, so the decimal limit applies.
        If lControlSelStart >= nDp And nDp > 0 Then '小数点以下入力

            Return NumberDecimalSeparatorDigitCheck(sNotSelsText, lControlSelLength, nDecimalLength, nDp)
        Else

            Return NumberDigitCheck(sNotSelsText, lControlSelLength, nIntegerLength, nDp)

        End If
    End Function

    ''' <summary>
    ''' Returns True when the decimal part is already full and nothing is selected. It falls through
    ''' to the Boolean default, False, when nDecimalLength is zero or negative, so no decimal limit
    ''' is enforced then.
    ''' </summary>
    Private Function NumberDecimalSeparatorDigitCheck(sNotSelsText As String, lControlSelLength As Long, nDecimalLength As Integer, nDp As Integer) As Boolean
        '小数点以下入力
        If nDecimalLength > 0 Then
            If nDp > 0 Then
                ' Mid$ from nDp keeps the separator itself, so the length is the decimals plus
                ' one. With nDecimalLength 2, "12.34" gives 3 > 2 and is refused, while "12.3"
                ' gives 2 and is allowed. A non-empty selection always allows the key, because the
                ' selected text will be replaced.
                If (Len(Mid$(sNotSelsText, nDp))) > nDecimalLength And lControlSelLength = 0 Then
                    '小数点以下の有効桁数を調べます。
                    '有効桁とは小数点の後ろの有効な桁のことです。
                    '選択時の挙動もサポート
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when the integer part has no room for another digit. It returns False (the
    ''' Boolean default) when nIntegerLength is zero or negative, which means no limit.
    ''' </summary>
    Private Function NumberDigitCheck(sNotSelsText As String, lControlSelLength As Long, nIntegerLength As Integer, nDp As Integer) As Boolean
        Dim nValidLen As Integer = 0
        ' A minus sign occupies one character of the text, so it is added to the allowed length
        ' rather than counted as a digit.
        If InStr(sNotSelsText, "-") <> 0 Then
            nValidLen = nIntegerLength + 1
        Else
            nValidLen = nIntegerLength
        End If

        If nIntegerLength > 0 Then

            ' Without a separator, the whole text is the integer part. This branch does not look
            ' at lControlSelLength, so a selection does not lift the limit here.
            If nDp = 0 Then

                ' With nIntegerLength 3, "-12" has length 3 against nValidLen 4 and is allowed,
                ' while "123" has 3 >= 3 and is refused.
                If (Len(sNotSelsText)) >= nValidLen Then
                    Return True

                Else
                    Return False
                End If
            Else
                ' Only the characters before the separator are counted: for "123.4", nDp is 4,
                ' Mid$ gives "123", and with a limit of 3 and no selection the key is refused.
                If (Len(Mid$(sNotSelsText, 1, nDp - 1))) >= nValidLen And lControlSelLength = 0 Then
                    Return True
                Else
                    Return False
                End If

            End If

        End If
    End Function

    ''' <summary>
    ''' True only for the six codes in the list. OthersCheck uses this to let "." through for those
    ''' field kinds.
    ''' </summary>
    Private Function IsTimeFormat(specialValue As Integer) As Boolean Implements L5A_MNG.IL5A_Host.IsTimeFormat
        Dim listspecialValue = {4, 12, 13, 14, 20, 27}
        Return listspecialValue.Contains(specialValue)

    End Function

    ''' <summary>
    ''' Picks the confirmation text shown by CheckParameterVersion when the destination version is
    ''' newer than the latest one known. Any CheckType not listed, such as Download, yields an empty
    ''' string, and the caller then skips the prompt.
    ''' </summary>
    Private Function getVersionCompMessage_EqualsOld(CheckType As L5A_MNG.IL5A_Host.PARA_VER_CheckType) As String
        Dim outPutMsg As String = String.Empty
        Select Case CheckType
            Case PARA_VER_CheckType.UserfileOpen
                outPutMsg = My.Resources.MSG_N_NOTSUPPORT_PARAVER_FILE
                Exit Select

            Case PARA_VER_CheckType.Upload, _
                 PARA_VER_CheckType.CustomUploadProject, _
                 PARA_VER_CheckType.UploadProject, _
                 PARA_VER_CheckType.AdditionalModule, _
                 PARA_VER_CheckType.ServiceLoader, _
                 PARA_VER_CheckType.CommunicationCompare
                outPutMsg = My.Resources.MSG_N_NOTSUPPORT_PARAVER_UPLOAD
                Exit Select

            Case PARA_VER_CheckType.Monitor
                outPutMsg = My.Resources.MSG_N_NOTSUPPORT_PARAVER_MONITOR
                Exit Select

            Case PARA_VER_CheckType.FileCompare
                outPutMsg = My.Resources.MSG_N_NOTSUPPORT_PARAVER_FILE
                Exit Select
        End Select

        Return outPutMsg
    End Function
    ''' <summary>
    ''' Returns False only when the user answers No to a version prompt or a ladder conversion
    ''' fails. Whatever the exit, including the early returns inside the Try, the Finally sets the
    ''' ByRef destinationPARA_VER to LL50ALatestPARA_VER when ExistPARA_VER does not recognise it
    ''' for destinationDLLType. An exception inside the Try is swallowed, and the function then ends
    ''' with the Boolean default, False.
    ''' </summary>
    Public Function CheckParameterVersion( _
         sourcePARA_VER As String, _
         ByRef destinationPARA_VER As String, _
         LL50ALatestPARA_VER As String, _
         CheckType As L5A_MNG.IL5A_Host.PARA_VER_CheckType, _
         IsCompare As Boolean, _
         sourceDLLType As L5A_MNG.IL5A_Host.DLLType, _
         destinationDLLType As L5A_MNG.IL5A_Host.DLLType) _
         As Boolean Implements L5A_MNG.IL5A_Host.CheckParameterVersion
        Dim msg As String = String.Empty
        ' destinationPARA_VER must have at least one character: Substring(0, 1) runs here, before
        ' the Try. A version without the leading "R" that ExistPARA_VER recognises skips every
        ' check below.
        Dim ex As Boolean = Not destinationPARA_VER.Substring(0, 1).Equals("R") And ExistPARA_VER(destinationPARA_VER, destinationDLLType)
        If ex Then
            LL50ALatestPARA_VER = destinationPARA_VER
            Return True
        End If

        Try
            ' When a source DLL type is given (not -1) and it differs from the destination's, no
            ' version comparison is made and True is returned.
            If Not sourceDLLType = -1 And Not sourceDLLType.Equals(destinationDLLType) Then
                Return True
            End If

            ' A version not starting with "R" only triggers an exclamation notice, and the checks
            ' continue afterwards. IsCompare is tested last, so its text wins over the Monitor
            ' text when both apply.
            If Not destinationPARA_VER.Substring(0, 1).Equals("R") Then
                msg = My.Resources.MSG_N_TOKU_PARA_VER

                If CheckType = PARA_VER_CheckType.Monitor Then
                    msg = My.Resources.MSG_N_TOKU_PARA_VER_MONITOR
                End If

                If IsCompare Then
                    msg = My.Resources.MSG_N_TOKU_PARA_VER_COMPARE
                End If

                Me.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
            End If

            Dim verCompResult As VersionCompareResult

            ' Both strings lose their first character and are compared as System.Version values,
            ' so "R1.10" against "R1.9" compares 1.10 with 1.9 and the destination counts as
            ' newer.
            verCompResult = Me.VersionCompare(destinationPARA_VER, LL50ALatestPARA_VER)

            ' This branch runs when the destination is no newer than the latest supported version.
            ' Monitor, Upload, and UserfileOpen with an empty source version are accepted without
            ' comparing against the source.
            If verCompResult = VersionCompareResult.Equal Or verCompResult = VersionCompareResult.IsOld Then
                If CheckType = PARA_VER_CheckType.Monitor Then
                    Return True
                End If

                If CheckType = PARA_VER_CheckType.UserfileOpen AndAlso String.IsNullOrEmpty(sourcePARA_VER) Then
                    Return True
                End If

                If CheckType = PARA_VER_CheckType.Upload Then
                    Return True
                End If

                ' The second comparison is against the source version. IsNew here means the
                ' destination is newer than the source, which matters only for the upload-type and
                ' file-type checks. The Else branch covers an older destination, which matters
                ' only for the download/write checks; every other pairing returns True.
                verCompResult = Me.VersionCompare(destinationPARA_VER, sourcePARA_VER)

                If verCompResult = VersionCompareResult.Equal Then
                    Return True
                ElseIf verCompResult = VersionCompareResult.IsNew Then
                    Select Case CheckType
                        Case PARA_VER_CheckType.AdditionalModule, _
                             PARA_VER_CheckType.UploadProject, _
                             PARA_VER_CheckType.ServiceLoader
                            msg = My.Resources.MSG_N_OLDPARAVER_UPLOAD
                            ' The resource text carries @PARA_VER1@ and @PARA_VER2@ placeholders,
                            ' filled with the source and destination versions respectively.
                            msg = msg.Replace("@PARA_VER1@", sourcePARA_VER).Replace("@PARA_VER2@", destinationPARA_VER)
                            Exit Select
                        Case PARA_VER_CheckType.UserfileOpen, _
                             PARA_VER_CheckType.FileCompare
                            msg = My.Resources.MSG_N_DEFF_PARAVER_FILECOMP
                            msg = msg.Replace("@PARA_VER1@", sourcePARA_VER).Replace("@PARA_VER2@", destinationPARA_VER)
                            Exit Select
                        Case Else
                            Return True
                    End Select
                Else
                    Select Case CheckType
                        Case PARA_VER_CheckType.Download, _
                             PARA_VER_CheckType.CustomAdditionalModule, _
                             PARA_VER_CheckType.CustomServiceLoader, _
                             PARA_VER_CheckType.UserFileWrite
                            msg = My.Resources.MSG_N_NEWPARAVER_DOWNLOAD
                            msg = msg.Replace("@PARA_VER1@", sourcePARA_VER).Replace("@PARA_VER2@", destinationPARA_VER)
                            Exit Select
                        Case Else
                            Return True
                    End Select
                End If

                ' DefaultButton2 makes No the default answer. Answering Yes falls through to the
                ' final Return True.
                If Me.NeptuneMsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                    Return False
                End If
            Else
                ' Here the destination is newer than the latest supported version. An empty
                ' message (a CheckType with no text) proceeds without asking.
                msg = Me.getVersionCompMessage_EqualsOld(CheckType)

                msg = msg.Replace("@PARA_VER@", destinationPARA_VER)

                If Not String.IsNullOrEmpty(msg) Then
                    If Me.NeptuneMsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                        Return False
                    End If
                End If

                If CheckType = PARA_VER_CheckType.UserfileOpen Then
                    ' Array.Clone makes a shallow copy of the array, and the conversion writes its
                    ' ByRef result into this local copy. That result is not used after this call:
                    ' the conversion serves only as a test that the compiled data can be read back
                    ' at the latest version.
                    Dim LadderData As L5A_MNG.IL5A_LAD.LadderClass() = DirectCast(_L5ATempData.LadderData.LadderCampasData.Clone(), L5A_MNG.IL5A_LAD.LadderClass())

                    ' OrElse keeps the conversion from running when there is no compiled data;
                    ' that case is treated as a read failure too.
                    If _L5ATempData.LadderData.CompileData Is Nothing OrElse Not Me.GetLadderCampasDataFromCompData( _
                         LadderData, _
                         _L5ATempData.LadderData.CompileData, _
                         destinationDLLType, _
                         LL50ALatestPARA_VER, _
                         destinationDLLType, _
                         Nothing, _
                         L5A_MNG.IL5A_LAD.RvsCompileType.CompToData) Then

                        Me.NeptuneMsgBox(My.Resources.MSG_N_NOTFILEREAD_LADDER, MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            Return True
        Catch ex1 As Exception

        Finally
            If Not ExistPARA_VER(destinationPARA_VER, destinationDLLType) Then
                destinationPARA_VER = LL50ALatestPARA_VER
            End If
        End Try


    End Function

    ''' <summary>
    ''' Drops the first character of each string and parses the rest as System.Version, which throws
    ''' for text that is not 2 to 4 numeric components. The result of CompareTo is cast straight to
    ''' VersionCompareResult, so a positive value means sourceVersion is the newer one.
    ''' </summary>
    Friend Function VersionCompare(sourceVersion As String, destinationVersion As String) As VersionCompareResult
        Dim dVer As New System.Version(sourceVersion.Substring(1))
        Dim LL50AVer = New System.Version(destinationVersion.Substring(1))
        Return CType(dVer.CompareTo(LL50AVer), VersionCompareResult)

    End Function

    Public Function LCIDCheck(LCID As Integer, IsFileOpen As Boolean) As Boolean Implements L5A_MNG.IL5A_Host.LCIDCheck
        ' Only the low byte of each LCID is compared, so &H0409 and &H0809 both reduce to &H09 and
        ' count as the same language without a prompt.
        Dim fLCID As Integer = (LCID And &HFF)
        Dim LocaleCheck = New L5A_MNG.IL5A_Host.LocaleCheck()
        Dim tLCID As Integer = (LocaleCheck.GetLCID And &HFF)
        Dim result = False
        If Not tLCID.Equals(fLCID) Then

            Dim CautionLocale As String = My.Resources.MSG_N_DIFF_LCID
            If Not IsFileOpen Then
                CautionLocale = My.Resources.MSG_N_DIFF_LCID_UPLOAD
            End If
            ' With a different language, the user decides; No is the default button, and Yes
            ' accepts the mismatch.
            If Me.NeptuneMsgBox(CautionLocale, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                result = True
            Else
                result = False

            End If
        Else
            result = True
        End If

        Return result
    End Function

    ''' <summary>
    ''' Runs the model checks in a fixed order and stops at the first failure with a message chosen
    ''' by CheckType. The order is: the model must be a defined SYS_MODELS value, the listed
    ''' model/type pair needs EnabledUT35J, program-enabled data needs one of two series, and the
    ''' series must have a plugin DLL that accepts the model.
    ''' </summary>
    Public Function ModelCheck(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer, ByVal SYS_PROG As Integer _
                                    , ByVal SYS_RSP As Integer, CheckType As ModelCheckType, ByVal LL50ARev As String) As Boolean

        Dim msg As String = String.Empty
        If Not System.Enum.IsDefined(GetType(L5A_MNG.IL5A_Host.L5A_DataSystem.SYS_MODELS), SYS_MODEL) Then
            If CheckType = ModelCheckType.UserfileOpen Or _
               CheckType = ModelCheckType.FileCompare Then

                msg = My.Resources.MSG_N_NOTUTADVANCED_FILE
            Else
                msg = My.Resources.MSG_N_NOTUTADVANCED_COMM
            End If

            Me.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)

            Return False
        End If

        If Not _l5aProperty.EnabledUT35J AndAlso _
           SYS_MODEL = 2 And _
           SYS_TYPE1 = 6 Then

            If CheckType = ModelCheckType.UserfileOpen Or _
               CheckType = ModelCheckType.FileCompare Then

                msg = My.Resources.MSG_N_NOTUTADVANCED_FILE
            Else
                msg = My.Resources.MSG_N_NOTUTADVANCED_COMM
            End If

            Me.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)

            Return False
        End If

        Dim ModelDllCheck = False

        ' ModelDllCheck ends up True, meaning "refuse", when the series has no DLL file or
        ' IsModelCorresponding rejects the model for that series.
        Dim dllStr() As String
        Dim selectedDLLType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1)
        dllStr = pluginLLP.GetDLLFileBySeries(selectedDLLType)

        If dllStr.Length = 0 Then
            ModelDllCheck = True
        End If

        If ModelDllCheck = False Then
            If IsModelCorresponding(SYS_MODEL.ToString(), selectedDLLType) = False Then
                ModelDllCheck = True
            Else
                ModelDllCheck = False
            End If


        End If
        Dim L5Amodel = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1)

        ' A positive SYS_PROG is accepted only for the F3UP11_N and F3FU40_N series. This is
        ' tested before the DLL result, though both failures use the same set of messages.
        If SYS_PROG > 0 And (Not L5Amodel = L5A_MNG.IL5A_Host.DLLType.F3UP11_N And Not L5Amodel = L5A_MNG.IL5A_Host.DLLType.F3FU40_N) Then
            Select Case CheckType
                Case ModelCheckType.UserfileOpen, _
                    ModelCheckType.FileCompare

                    msg = My.Resources.MSG_N_NOTSUPPORT_FILE
                Case ModelCheckType.Download
                    msg = My.Resources.MSG_N_NOTSUPPORT_DOWNLOAD
                Case ModelCheckType.Upload, _
                    ModelCheckType.CommunicationCompare
                    msg = My.Resources.MSG_N_NOTSUPPORT_UPLOAD
                Case ModelCheckType.Monitor
                    msg = My.Resources.MSG_N_NOTSUPPORT_MONITOR
            End Select

            Me.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)

            Return False
        End If

        If ModelDllCheck Then
            Select Case CheckType
                Case ModelCheckType.UserfileOpen, _
                    ModelCheckType.FileCompare

                    msg = My.Resources.MSG_N_NOTSUPPORT_FILE
                Case ModelCheckType.Download
                    msg = My.Resources.MSG_N_NOTSUPPORT_DOWNLOAD
                Case ModelCheckType.Upload, _
                    ModelCheckType.CommunicationCompare
                    msg = My.Resources.MSG_N_NOTSUPPORT_UPLOAD
                Case ModelCheckType.Monitor
                    msg = My.Resources.MSG_N_NOTSUPPORT_MONITOR
            End Select

            Me.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)

            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Returns False only when the password dialog is cancelled. An empty password, or
    ''' CancelPasswordCheck on the shared status, skips the dialog entirely.
    ''' </summary>
    Private Function PasswordCheck(Password As String) As Boolean
        If Not String.IsNullOrEmpty(Password) AndAlso Not _l5aStatus.CancelPasswordCheck Then
            Dim PasswordDialogForm As New PasswordDialog

            PasswordDialogForm.Host = Me
            ' The dialog is handed the MD5 hash produced by the shared helper, not the stored text
            ' itself.
            PasswordDialogForm.Password = L5A_MNG.IL5A_Host.MD5.getMd5Hash(Password)
            Dim result As DialogResult = PasswordDialogForm.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmPassUserFile)
            PasswordDialogForm.Dispose()
            If result = DialogResult.Cancel Then
                Return False
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Only an OK result stores the dialog's password in the temporary data and saves it to Path. A
    ''' cancel returns True with nothing saved, and a failed save returns False after a message.
    ''' </summary>
    Private Function PasswordSet(Path As String) As Boolean
        Dim PasswordDialogForm As New PasswordDialog
        PasswordDialogForm.Host = Me
        Dim result As DialogResult = PasswordDialogForm.ShowDialog(PasswordDialog.PasswordWindowType.SettingPassUserFile)
        PasswordDialogForm.Dispose()
        If result = DialogResult.OK Then
            _L5ATempData.SystemData.Password = PasswordDialogForm.Password

            If Not _L5ATempData.Save(Path) Then
                Me.NeptuneMsgBox(My.Resources.MSG_N_SAVEFILEERROR, MsgBoxStyle.Exclamation)

                Return False
            End If

            ' An empty password after a successful save means the file's password was removed, and
            ' the user is told so.
            If String.IsNullOrEmpty(PasswordDialogForm.Password) Then
                Me.NeptuneMsgBox(My.Resources.MSG_N_DELETE_USERFILEPASS, MsgBoxStyle.Information)

            End If
        End If
        Return True
    End Function

    Public Function IsLL50ARev2Lator() As Boolean
        Dim LL50ARev As Integer
        Dim tmp As String = LL50AVersion
        ' Reads the single character at index 1 as the revision, so "R2.0" gives 2 (True) and
        ' "R1.5" gives 1 (False).
        LL50ARev = CInt(tmp.Substring(1, 1))

        Return LL50ARev >= 2
    End Function

    ''' <summary>
    ''' Returns False when no ladder plugin is loaded. The plugin's settings, system data and status
    ''' are filled only when they are still Nothing, so values already on the plugin are kept. The
    ''' system data and status are given as clones, so the plugin cannot change the host's copies.
    ''' </summary>
    Public Function LadderProgramCheck(ByRef LadderData As L5A_MNG.IL5A_LAD.L5A_DataLadder _
                                    , ByVal ladDataSystem As L5A_DataSystem, Optional ByRef flgErrAdr As Boolean = False) As Boolean
        If IsNothing(pluginLAD) Then Return False
        pluginLAD.Host = Me
        If IsNothing(pluginLAD.LadderSetting) Then pluginLAD.LadderSetting = Me._l5aProperty.LadderSettings

        If IsNothing(pluginLAD.L5A_DataSystem) Then pluginLAD.L5A_DataSystem = DirectCast(ladDataSystem.Clone(), L5A_MNG.IL5A_Host.L5A_DataSystem)

        If IsNothing(pluginLAD.L5AStatus) Then pluginLAD.L5AStatus = DirectCast(Me._l5aStatus.Clone(), L5AStatus)
        ' The series is derived from the model and SYS_TYPE1 and is used both to fetch the
        ' register set for the data's PARA_VER and as the DLL type passed to ProgramCheck.
        Dim nrSeries = Me.GetALLRegister(ladDataSystem.PARA_VER, L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(ladDataSystem.GetModel(), ladDataSystem.GetSYS_TYPE1()))
        Dim DllType As L5A_MNG.IL5A_Host.DLLType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(ladDataSystem.GetModel(), ladDataSystem.GetSYS_TYPE1())
        Return pluginLAD.ProgramCheck(LadderData, False, nrSeries, ladDataSystem.PARA_VER, DllType, flgErrAdr)
    End Function

    ''' <summary>
    ''' Unlike LadderProgramCheck, this always replaces the plugin's status with a fresh clone. It
    ''' hands over the working system data itself, not a clone, and only when system data is
    ''' present. The converted ladder is written back through the ByRef LadderCampasData.
    ''' </summary>
    Public Function GetLadderCampasDataFromCompData(ByRef LadderCampasData As L5A_MNG.IL5A_LAD.LadderClass() _
                                                    , compData As Byte() _
                                                    , dllType As L5A_MNG.IL5A_Host.DLLType _
                                                    , ParaVer As String _
                                                    , searchDllType As L5A_MNG.IL5A_Host.DLLType _
                                                    , searchParaVer As String _
                                                    , RvsCompType As L5A_MNG.IL5A_LAD.RvsCompileType) As Boolean
        If IsNothing(pluginLAD) Then Return False

        pluginLAD.Host = Me
        pluginLAD.L5AStatus = DirectCast(Me._l5aStatus.Clone(), L5AStatus)
        If _l5aStatus.HasSystemdata Then
            pluginLAD.L5A_DataSystem = _L5AWorkData.SystemData
        End If
        Return pluginLAD.IsConvCompDataToLadderCampasData(LadderCampasData, compData, dllType, ParaVer, Me, searchDllType, searchParaVer, RvsCompType)

    End Function

    Private Function mfnc_byteExchangeInt16ToByte(Int16Data As Integer, bUpper As Boolean) As Byte
        If bUpper Then
            ' The mask keeps bits 8 to 15 before the shift, so &H1234 gives &H12 for the upper
            ' byte and &H34 otherwise, and CByte never overflows.
            Return CByte((Int16Data And &HFF00) >> 8)
        Else
            Return CByte(Int16Data And &HFF)
        End If
    End Function


    ''' <summary>
    ''' Keeps the text before the first space or "(", so "English (United States)" becomes
    ''' "English". A name with neither character is returned whole.
    ''' </summary>
    Private Function divideDisplayNameToLanguage(DisplayName As String) As String
        Dim result As String
        Dim s As Char() = {" "c, "("c}
        Dim items = DisplayName.Split(s)
        result = items(0)

        Return result
    End Function

    ''' <summary>
    ''' Rebuilds the submenu from scratch on each call. Each item carries its full LCID in Tag for
    ''' ChangeLanguageHandler. The check mark compares only low bytes, the same rule as LCIDCheck.
    ''' </summary>
    Private Sub CreateLanguageMenu(LanguageList As List(Of LanguageList), ToolStripMenuItem As ToolStripMenuItem)

        ToolStripMenuItem.DropDownItems.Clear()

        For i As Integer = 0 To LanguageList.Count - 1

            Dim l = New ToolStripMenuItem()
            l.Text = divideDisplayNameToLanguage(LanguageList(i).CultureInfo.DisplayName)

            l.Tag = LanguageList(i).CultureInfo.LCID

            l.Checked = (My.Application.UICulture.LCID And &HFF).Equals(LanguageList(i).CultureInfo.LCID And &HFF)

            AddHandler l.Click, AddressOf ChangeLanguageHandler

            ToolStripMenuItem.DropDownItems.Add(l)
        Next

    End Sub

    ''' <summary>
    ''' Reads the language table CSV from the table folder, skipping lines that start with "#". Each
    ''' row is an integer LCID followed by three flags that are True only for the text "True" in any
    ''' case. Any exception, such as a missing file, a short row or a bad number, is swallowed, and
    ''' the rows read before it are returned.
    ''' </summary>
    Private Function getLanguageList() As List(Of LanguageList)
        Dim result As New List(Of LanguageList)

        Try

            Dim fileName = "LL50A_LanguageLists.csv"
            Dim folderInfo As New L5A_MNG.IL5A_Host.FolderInfo()

            Dim filepath As String = Path.Combine(folderInfo.TableFolder, fileName)
            Dim dellimiter = ","
            Using parser As New FileIO.TextFieldParser(filepath)
                parser.SetDelimiters(dellimiter)
                parser.CommentTokens = {"#"}
                While Not parser.EndOfData
                    Dim fields() As String = parser.ReadFields

                    Dim cultureInfo = fields(0)
                    Dim vs() = {fields(1).Equals("True", StringComparison.CurrentCultureIgnoreCase), fields(2).Equals("True", StringComparison.CurrentCultureIgnoreCase), fields(3).Equals("True", StringComparison.CurrentCultureIgnoreCase)}

                    Dim l As New LanguageList(Int32.Parse(cultureInfo), vs)

                    result.Add(l)
                End While
            End Using
        Catch e As Exception

        End Try

        Return result

    End Function

    Private Sub ChangeLanguageHandler(sender As Object, e As EventArgs)
        Dim l = DirectCast(sender, ToolStripMenuItem)

        ' Tag was set from CultureInfo.LCID when the menu was built, so it always parses back to
        ' an integer.
        Dim LCID As Integer = Int32.Parse(l.Tag.ToString())

        LL50AChangeLanguage(LCID)

    End Sub

    ''' <summary>
    ''' Returns the index of the first entry whose IsExsit is True, or -1 when the list is Nothing
    ''' or no entry qualifies.
    ''' </summary>
    Private Function getOSLangageIndex(LangList As List(Of LanguageList)) As Integer
        Dim result = -1
        If IsNothing(LangList) Then
            Return -1
        End If

        result = LangList.FindIndex(Function(l) l.IsExsit)
        Return result

    End Function

    Public Sub SetDLLTypeByModel(sys_model As Integer, sys_type1 As Integer, Optional ByVal isDefaultDLL As Boolean = True)
        Dim selectedDLLType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(sys_model, sys_type1)
        Try
            ' Exit Sub inside the Try still runs the Finally, so SetDLLTypeByType is called in
            ' every case, including with -1.
            If selectedDLLType = -1 Then
                Exit Sub
            End If
        Finally
            SetDLLTypeByType(selectedDLLType, isDefaultDLL)
        End Try

    End Sub

End Class
