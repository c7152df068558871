' Declares the shared enumerations and handler delegate of SystemdataForm, and converts between a
' series name and an IL5A_Host.DLLType in both directions. convertSeriesToDLLType maps a name to a
' type by prefix or by exact resource match. convertDLLTypeToSeriesIndex reverses that mapping and
' then finds the matching entry in the cboSeries combo box. Both functions hold the same name
' table, so a series added to one must be added to the other for the round trip to hold, and both
' report no match as -1.
Option Strict On
Option Explicit On

Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handler signature carrying an integer CTLMD value together with the device type and a
    ''' paraVer string.
    ''' </summary>
    Public Delegate Sub ChangeCTLMDEventHandler(ByVal CTLMD As Integer, ByVal dllType As L5A_MNG.IL5A_Host.DLLType, ByVal paraVer As String)

    Public Enum CodeType As Integer
        STD = 0
        DTL = 1
    End Enum

    ''' <summary>
    ''' Positions 0 to 18 for DTL code fields; fields shared with mscodeIndexSTD sit at other
    ''' positions from SYS_FIXED onward, e.g. SYS_PWR is 9 here but 13 in STD.
    ''' </summary>
    Public Enum mscodeIndexDTL As Integer
        SYS_MSTYPE = 0
        SYS_MODEL = 1
        SYS_TYPE1 = 2
        SYS_TYPE2 = 3
        SYS_TYPE3 = 4
        SYS_GUIDE = 5
        SYS_FIXED = 6
        SYS_OUTPUT1 = 7
        SYS_OUTPUT2 = 8
        SYS_PWR = 9
        SYS_TREAT = 10
        SYS_HBA = 11
        SYS_RET = 12
        SYS_PROG = 13
        SYS_E1 = 14
        SYS_E2 = 15
        SYS_E3 = 16
        SYS_E4 = 17
        SYS_TOKU = 18
    End Enum

    ''' <summary>
    ''' Positions 0 to 23 for STD code fields, five more than the DTL layout.
    ''' </summary>
    Public Enum mscodeIndexSTD As Integer
        SYS_MSTYPE = 0
        SYS_MODEL = 1
        SYS_TYPE1 = 2
        SYS_TYPE2 = 3
        SYS_TYPE3 = 4
        SYS_GUIDE = 5
        SYS_FIXED1 = 6
        SYS_FIXED2 = 7
        SYS_FIXED3 = 8
        SYS_RSPDI = 9
        SYS_LPS = 10
        SYS_REMOTE_AI = 11
        DUMMY_UT35J = 12
        SYS_PWR = 13
        SYS_TREAT = 14
        SYS_HBA = 15
        SYS_CP = 16
        SYS_PROG = 17
        SYS_MDL = 18
        SYS_RSP = 19
        SYS_TOKU = 20
        SYS_RET = 21
        SYS_AL = 22
        SYS_PT = 23
    End Enum

    ''' <summary>
    ''' Positions 0 to 10 for parameter values.
    ''' </summary>
    Public Enum paramIndex As Integer
        MCU_VER = 0
        DCU_VER = 1
        ECU_VER_E1 = 2
        ECU_VER_E2 = 3
        ECU_VER_E3 = 4
        ECU_VER_E4 = 5
        PARA_VER = 6
        CTLMD = 7
        SMP = 8
        LADDER_SELECT = 9
        SYS_HVER = 10
    End Enum

    Public Shared Function convertSeriesToDLLType(ByVal series As String) As IL5A_Host.DLLType
        ' Starts as -1 cast to DLLType, which is what the caller receives when no branch below
        ' matches.
        Dim ret As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)

        '機種名からデバイスタイプを取得
        If series.StartsWith("UT50A") Then
            ret = IL5A_Host.DLLType.UT50A
        ElseIf series.StartsWith("UT30A") Then
            ret = IL5A_Host.DLLType.UT30A
        ElseIf series.StartsWith("UM30A") Then
            ret = IL5A_Host.DLLType.UM30A
        ElseIf series.StartsWith("UP50A") Then
            ret = IL5A_Host.DLLType.UP50A
        ElseIf series.StartsWith("UP30A") Then
            ' A name starting with "UP30A" maps to UP35A, and convertDLLTypeToSeriesIndex maps
            ' UP35A back to "UP30A", so the pair stays consistent.
            ret = IL5A_Host.DLLType.UP35A
        ElseIf series.StartsWith("UT30L") Then
            ret = IL5A_Host.DLLType.UT30L
        ElseIf series.StartsWith("UT70A") Then
            ret = IL5A_Host.DLLType.UT70A
        ElseIf series = My.Resources.UT30JSERIES Then
            ret = IL5A_Host.DLLType.UT30J
        ElseIf series = My.Resources.UT30DSERIES Then
            ret = IL5A_Host.DLLType.UT30DDISCRETE
        ElseIf series = My.Resources.UT30ENTRY Then
            ret = IL5A_Host.DLLType.UT30DACQU
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Returns the combo box position for a device type, or -1 when the type is unknown or no item
    ''' matches.
    ''' </summary>
    Private Function convertDLLTypeToSeriesIndex(ByVal dllType As IL5A_Host.DLLType) As Integer
        Dim ret As Integer = -1
        Dim seriesName As String = String.Empty

        'デバイスタイプから機種名を取得
        Select Case dllType
            Case IL5A_Host.DLLType.UT50A
                seriesName = "UT50A"
            Case IL5A_Host.DLLType.UT30A
                seriesName = "UT30A"
            Case IL5A_Host.DLLType.UM30A
                seriesName = "UM30A"
            Case IL5A_Host.DLLType.UP50A
                seriesName = "UP50A"
            Case IL5A_Host.DLLType.UP35A
                seriesName = "UP30A"
            Case IL5A_Host.DLLType.UT30L
                seriesName = "UT30L"
            Case IL5A_Host.DLLType.UT70A
                seriesName = "UT70A"
            Case IL5A_Host.DLLType.UT30J
                seriesName = My.Resources.UT30JSERIES
            Case IL5A_Host.DLLType.UT30DDISCRETE
                seriesName = My.Resources.UT30DSERIES
            Case IL5A_Host.DLLType.UT30DACQU
                seriesName = My.Resources.UT30ENTRY
            ' Any other type returns -1 at once without scanning the combo box.
            Case Else
                'どの型にも当てはまらない
                Return ret
        End Select

        'コンボボックスからデバイスタイプと一致する機種名があるか確認
        For i As Integer = 0 To Me.cboSeries.Items.Count - 1
            ' The first item whose text starts with the name wins; e.g. UP35A gives "UP30A", and
            ' with items "UT50A..." and "UP30A..." the result is 1.
            If Me.cboSeries.Items(i).ToString.StartsWith(seriesName) Then
                ret = i
                Exit For
            End If
        Next

        Return ret

    End Function

End Class
