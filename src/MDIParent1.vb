' Declares the enumerations and the one structure that the MDI parent form, an implementer of
' IL5A_Host, uses for comparison kinds, cultures, form kinds, save modes, version results and
' print sections; none of it holds logic.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports DLLType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType, DRegisterMapInfo = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DRegisterMapInfo, NeptuneResource = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.NeptuneResource

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements L5A_MNG.IL5A_Host

    Private Enum CompareType As Integer
        ''' <summary>
        ''' -1 lies outside the 0 to 8 range of the real kinds, so it cannot collide with any of
        ''' them.
        ''' </summary>
        none = -1
        Parameter = 0
        Pattern_File = 1
        Ladder_File = 2
        LadderConst_File = 3
        Ladder_Communication = 4
        LadderConst_Communication = 5
        Parameter_Communication = 6
        Pattern_Communication = 7
        Pattern_File_Kobetu = 8
    End Enum

    Private Enum CultureInfoName As Integer
        ''' <summary>
        ''' Each value is the standard Windows LCID for the culture in its name, for example jaJP =
        ''' 1041; zhCHS uses the neutral Simplified Chinese identifier 4.
        ''' </summary>
        enUS = 1033
        jaJP = 1041
        zhCHS = 4
        koKR = 1042
        deDE = 1031
        itIT = 1040
        esES = 3082
    End Enum

    ''' <summary>
    ''' DRegisterMapInfo
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum DREGMAPINFO As Integer
        StartRegister = 0
        EndRegister = 1
        ExistTree = 2
        Group1 = 3
        Group2 = 4
        Group3 = 5
        DataType = 6
        RegisterType = 7
        UT35L_IsVisible = 8
    End Enum

    Private Enum FormType As Integer
        SystemData = 0
        Parameter = 1
        Ladder = 2
        ConstValue = 3
        RegisterTuuning = 4
        FileInfo = 5
        ProgramPattern = 6
        CustomDisp = 7
    End Enum

    Private Structure ManageNeptune
        Public dllType As DLLType
        Public paraVer As String
        Public neptData As NeptuneResource
        ''' <summary>
        ''' As a structure array field, this is Nothing until an array is assigned.
        ''' </summary>
        Public DRegiMapInfo() As DRegisterMapInfo
    End Structure

    Public Enum ModelCheckType As Integer
        UserfileOpen = 0
        FileCompare = 1
        Download = 2
        Upload = 3
        CommunicationCompare = 4
        Monitor = 5
    End Enum

    Private Enum ProgressMode As Integer
        FileOpen = 0
        FileSave = 1
    End Enum

    Private Enum PtnSaveType As Integer
        UP5 = 0
        UP3 = 1
        CSV = 2
    End Enum

    Public Enum VersionCompareResult As Integer
        ''' <summary>
        ''' The values follow the sign convention of CompareTo, so Math.Sign of such a result
        ''' converts directly.
        ''' </summary>
        IsOld = -1
        Equal = 0
        IsNew = 1
    End Enum

    Private Enum printMode As Integer
        ''' <summary>
        ''' Values are distinct powers of two, so sections can be combined with Or; for example,
        ''' FileInfo Or Parameter = 3.
        ''' </summary>
        FileInfo = 1
        Parameter = 2
        PatternData = 4
        LadderData = 8
    End Enum

End Class
