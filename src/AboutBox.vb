' Shows an about dialog listing the application and its plugin DLLs. The caller sets LL50ARev and
' the plugin information properties, then shows the form, and the Load handler fills the labels
' and ListViewInfo from those values. Row 0 describes the executable itself. The rows after it are
' added by Disp_DLLInfo for the LAD, LLP, MNT, PAR and STP plugins in that order, each version
' formatted by GetVersion3.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public NotInheritable Class AboutBox
    ''' <summary>
    ''' Load reads Name, Version and Description from the LAD, LLP, MNT, PAR and STP fields without
    ''' a null check, so the caller must set those before the form is shown.
    ''' </summary>
    Private _pLADInfo As IL5A_LAD.PluginInformation
    Private _pLLPInfo As IL5A_LLP.PluginInformation
    Private _pMNTInfo As IL5A_MNT.PluginInformation
    Private _pPARInfo As IL5A_PAR.PluginInformation
    Private _pPROInfo As IL5A_PRO.PluginInformation
    Private _pSTPInfo As IL5A_STP.PluginInformation
    ''' <summary>
    ''' Shown whole in LabelVersion and, minus its first character, in the executable's row. Because
    ''' Load calls Substring(1) on it, it must hold at least one character.
    ''' </summary>
    Private _LL50ARev As String

    Public Property LL50ARev() As String
        Get
            Return _LL50ARev
        End Get
        Set(ByVal value As String)
            _LL50ARev = value
        End Set
    End Property

    Public Property pluginLADInfo() As IL5A_LAD.PluginInformation
        Get
            Return _pLADInfo
        End Get
        Set(ByVal value As IL5A_LAD.PluginInformation)
            _pLADInfo = value
        End Set
    End Property
    Public Property pluginLLPInfo() As IL5A_LLP.PluginInformation
        Get
            Return _pLLPInfo
        End Get
        Set(ByVal value As IL5A_LLP.PluginInformation)
            _pLLPInfo = value
        End Set
    End Property
    Public Property pluginMNTInfo() As IL5A_MNT.PluginInformation
        Get
            Return _pMNTInfo
        End Get
        Set(ByVal value As IL5A_MNT.PluginInformation)
            _pMNTInfo = value
        End Set
    End Property
    Public Property pluginPARInfo() As IL5A_PAR.PluginInformation
        Get
            Return _pPARInfo
        End Get
        Set(ByVal value As IL5A_PAR.PluginInformation)
            _pPARInfo = value
        End Set
    End Property
    Public Property pluginPROInfo() As IL5A_PRO.PluginInformation
        Get
            Return _pPROInfo
        End Get
        Set(ByVal value As IL5A_PRO.PluginInformation)
            _pPROInfo = value
        End Set
    End Property
    Public Property pluginSTPInfo() As IL5A_STP.PluginInformation
        Get
            Return _pSTPInfo
        End Get
        Set(ByVal value As IL5A_STP.PluginInformation)
            _pSTPInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Appends one row with Name in the first column, then the formatted version and Description as
    ''' subitems. The new row is found as the last item, which holds because Items.Add appends.
    ''' </summary>
    Private Sub Disp_DLLInfo(ByVal Name As String, ByVal Version As Version, ByVal Description As String)
        Dim iLastitem As Integer

        ListViewInfo.Items.Add(Name)
        iLastitem = ListViewInfo.Items.Count - 1
        ListViewInfo.Items(iLastitem).SubItems.Add(GetVersion3(Version))
        ListViewInfo.Items(iLastitem).SubItems.Add(Description)
    End Sub
    ''' <summary>
    ''' Writes the major number unpadded and the minor and build numbers with at least two digits,
    ''' and ignores the revision. For example, Version 1.2.3 becomes "1.02.03" and 1.10.123 becomes
    ''' "1.10.123".
    ''' </summary>
    Private Function GetVersion3(ByVal Ver As Version) As String
        Dim iMajor As Integer
        Dim iMinor As Integer
        Dim iBuild As Integer

        iMajor = Ver.Major
        iMinor = Ver.Minor
        iBuild = Ver.Build
        Return String.Concat(New String() {iMajor.ToString, ".", iMinor.ToString("00"), ".", iBuild.ToString("00")})
    End Function

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox))
        ' ApplyResources sets the label's localized properties, and the Text it loads is then
        ' replaced by the revision.
        resources.ApplyResources(LabelVersion, "LabelVersion")
        LabelVersion.Text = _LL50ARev
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName

        Dim resManager As System.Resources.ResourceManager = New System.Resources.ResourceManager(My.Resources.Resources.ResourceManager.BaseName, _
            System.Reflection.Assembly.GetExecutingAssembly())

        '本体情報
        ListViewInfo.Items.Add(My.Application.Info.AssemblyName & ".exe")
        ' Items(0) is the row just added, which assumes the list starts empty.
        ListViewInfo.Items(0).SubItems.Add(Me._LL50ARev.Substring(1))
        ListViewInfo.Items(0).SubItems.Add(My.Application.Info.Title)

        'DLL情報
        Disp_DLLInfo(_pLADInfo.Name, _pLADInfo.Version, _pLADInfo.Description)
        Disp_DLLInfo(_pLLPInfo.Name, _pLLPInfo.Version, _pLLPInfo.Description)
        Disp_DLLInfo(_pMNTInfo.Name, _pMNTInfo.Version, _pMNTInfo.Description)
        Disp_DLLInfo(_pPARInfo.Name, _pPARInfo.Version, _pPARInfo.Description)
        Disp_DLLInfo(_pSTPInfo.Name, _pSTPInfo.Version, _pSTPInfo.Description)
    End Sub
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
