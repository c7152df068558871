''' <summary>
''' A tree panel whose root shows the connected file name and whose child folders depend on DLLType,
''' SYS_MODEL and LADDER_USE. Clicking a folder or pressing Enter on it raises one of the Show
''' events, so the owner can open the matching form. CreateFileWindowNode builds the tree on Load
''' and on RefleshWindow, and it reads those properties, so they should be set first. It also
''' queries Host for the custom-folder count. Setting L5AStatus only renames the root node and does
''' not rebuild the tree.
''' </summary>
Public Class SubformFile
    ''' <summary>
    ''' Indices into ImageList1 for the closed and open folder icons. StartProgram also compares
    ''' IMG_FOLDERCLOSE with a node's Level, so its value 0 doubles as the root level.
    ''' </summary>
    Private Const IMG_FOLDERCLOSE As Integer = 0
    Private Const IMG_FOLDEROPEN As Integer = 1

    Private _l5aStatus As L5A_MNG.IL5A_Host.L5AStatus
    Private _ladder_use As Integer
    Private _sys_model As Integer


    Private _host As L5A_MNG.IL5A_Host
    Private _dlltype As L5A_MNG.IL5A_Host.DLLType

    Public Event ShowSystemDataForm As EventHandler
    Public Event ShowParameterForm As EventHandler
    Public Event ShowStepForm As EventHandler
    Public Event ShowLadderForm As EventHandler
    Public Event ShowCustomSettingForm As EventHandler

    Public WriteOnly Property L5AStatus() As L5A_MNG.IL5A_Host.L5AStatus
        Set(ByVal value As L5A_MNG.IL5A_Host.L5AStatus)

            ' The status is stored for later rebuilds, and only the root caption is refreshed now.
            ' Before the tree exists, RefleshFileName does nothing.
            _l5aStatus = value
            RefleshFileName()

        End Set
    End Property

    Public Property Host() As L5A_MNG.IL5A_Host
        Get
            Return _host
        End Get
        Set(ByVal value As L5A_MNG.IL5A_Host)


            _host = value

        End Set
    End Property


    Public Property SelectedNodeText() As String
        Set(ByVal value As String)
            ' Searches every node depth-first and selects the first one whose text matches
            ' exactly.
            For Each node As TreeNode In GetAllNodes(TreeView1.Nodes)
                If node.Text.Equals(value) Then
                    TreeView1.SelectedNode = node
                    Return
                End If
            Next
            ' When nothing matches, the root is selected. This needs the tree to be built already,
            ' because Nodes(0) must exist.
            TreeView1.SelectedNode = TreeView1.Nodes(0)
          
        End Set
        Get
            Return TreeView1.SelectedNode.Text
        End Get


    End Property

    Public Property LADDER_USE() As Integer
        Get
            Return _ladder_use
        End Get
        Set(ByVal value As Integer)
            _ladder_use = value
        End Set
    End Property

    Public Property SYS_MODEL() As Integer
        Get
            Return _sys_model
        End Get
        Set(ByVal value As Integer)
            _sys_model = value
        End Set
    End Property

    Public Property DLLType() As L5A_MNG.IL5A_Host.DLLType
        Get
            Return _dlltype
        End Get
        Set(ByVal value As L5A_MNG.IL5A_Host.DLLType)
            _dlltype = value
        End Set
    End Property

    Public Sub RefleshWindow()

        CreateFileWindowNode()

    End Sub

    ''' <summary>
    ''' Collects nodes in pre-order, so each parent comes before its descendants and the next
    ''' sibling. For example: root, system, parameter, custom, C1, C2.
    ''' </summary>
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList

        Dim result As New ArrayList
        For Each node As TreeNode In Nodes
            result.Add(node)
            If node.GetNodeCount(False) > 0 Then
                result.AddRange(GetAllNodes(node.Nodes))
            End If
        Next
        Return result
    End Function
    Private Sub CreateFileWindowNode()

        Dim name As String
        Dim sys_model As Boolean

        ' Uses the resource default name when FileName is Nothing or empty. The same rule appears
        ' in RefleshFileName.
        name = CStr(IIf(String.IsNullOrEmpty(_l5aStatus.FileName), My.Resources.SUBWIN_FILE_FOLDER_DEFAULT_NAME, _l5aStatus.FileName))
        ' Model 5 is the only value that suppresses the ladder folder below.
        sys_model = (_sys_model = 5)

        ' フォルダノードの生成（接続ファイル名）
        Dim topNode As New TreeNode(name, IMG_FOLDERCLOSE, IMG_FOLDEROPEN)

        ' フォルダノードの追加
       
        Me.TreeView1.Nodes.Clear()
        ' The tree is cleared first, so repeated RefleshWindow calls never duplicate folders.
        Me.TreeView1.Nodes.Add(topNode)

        Me.TreeView1.Nodes(0).Nodes.Add(My.Resources.SUBWIN_FILE_FOLDER_SYS, My.Resources.SUBWIN_FILE_FOLDER_SYS, IMG_FOLDERCLOSE, IMG_FOLDEROPEN)
        Me.TreeView1.Nodes(0).Nodes.Add(My.Resources.SUBWIN_FILE_FOLDER_PAR, My.Resources.SUBWIN_FILE_FOLDER_PAR, IMG_FOLDERCLOSE, IMG_FOLDEROPEN)
        ' The step folder is added only for the 11 and 60 DLL types.
        If Me.DLLType = L5A_MNG.IL5A_Host.DLLType.L5A_11_dll Or Me.DLLType = L5A_MNG.IL5A_Host.DLLType.L5A_60_dll Then
            Me.TreeView1.Nodes(0).Nodes.Add(My.Resources.SUBWIN_FILE_FOLDER_STP, My.Resources.SUBWIN_FILE_FOLDER_STP, IMG_FOLDERCLOSE, IMG_FOLDEROPEN)
        End If
        ' The ladder folder needs both a model other than 5 and LADDER_USE equal to 1.
        If Not sys_model AndAlso _ladder_use = 1 Then
            Me.TreeView1.Nodes(0).Nodes.Add(My.Resources.SUBWIN_FILE_FOLDER_LAD, My.Resources.SUBWIN_FILE_FOLDER_LAD, IMG_FOLDERCLOSE, IMG_FOLDEROPEN)
        End If
        If Me.DLLType = L5A_MNG.IL5A_Host.DLLType.L5A_61_dll Then
            Me.TreeView1.Nodes(0).Nodes.Add(My.Resources.SUBWIN_FILE_FOLDER_CUSTOM, My.Resources.SUBWIN_FILE_FOLDER_CUSTOM, IMG_FOLDERCLOSE, IMG_FOLDEROPEN)

            'CD数取得
            Dim cd_num As String = String.Empty
            ' If the parameter query returns False, three custom entries are shown.
            Dim num As Integer = 3
            If _host.PAR_GetParameter("PNO_NUMBER_OF_CD", cd_num, "", CType(-1, L5A_MNG.IL5A_Host.DLLType)) Then
                ' The returned text is converted with CInt. For example, "2" yields entries C1 and
                ' C2.
                num = CInt(cd_num)
            End If

            For idx As Integer = 1 To num

                ' Resource keys are built from the index, so idx 3 reads
                ' SUBWIN_FILE_FOLDER_CUSTOM_C3. The same string becomes both the key and the text.
                Dim name1 As String = My.Resources.ResourceManager.GetString("SUBWIN_FILE_FOLDER_CUSTOM_C" & idx.ToString)
                Dim name2 As String = My.Resources.ResourceManager.GetString("SUBWIN_FILE_FOLDER_CUSTOM_C" & idx.ToString)
                ' The custom folder was the last child added, so Count - 1 addresses it and the
                ' entries become its children.
                Me.TreeView1.Nodes(0).Nodes.Item(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Add(name1, name2)

            Next

        End If

        Me.TreeView1.ExpandAll()
        ' After a rebuild, the whole tree is expanded and the root is selected.
        Me.TreeView1.SelectedNode = TreeView1.Nodes(0)

    End Sub

    Private Sub RefleshFileName()
        ' Does nothing until CreateFileWindowNode has added the root.
        If Me.TreeView1.Nodes.Count <= 0 Then Return
        Dim name As String = CStr(IIf(String.IsNullOrEmpty(_l5aStatus.FileName), My.Resources.SUBWIN_FILE_FOLDER_DEFAULT_NAME, _l5aStatus.FileName))
        Me.TreeView1.Nodes(0).Text = name
    End Sub

    Private Sub StartProgram(ByVal Node As TreeNode)
        If IsNothing(Node) Then Return
        ' Level 0 is the root, so activating the file-name node opens nothing. The check reads
        ' SelectedNode, which both callers pass in as Node.
        If TreeView1.SelectedNode.Level = IMG_FOLDERCLOSE Then Return

        ' Dispatch is by caption text, so folder captions must stay distinct. The custom folder
        ' itself matches no case; only entries C1 to C5 raise ShowCustomSettingForm.
        Select Case TreeView1.SelectedNode.Text
            Case My.Resources.SUBWIN_FILE_FOLDER_SYS
                RaiseEvent ShowSystemDataForm(Me, Nothing)
            Case My.Resources.SUBWIN_FILE_FOLDER_PAR

                RaiseEvent ShowParameterForm(Me, Nothing)
            Case My.Resources.SUBWIN_FILE_FOLDER_STP
                RaiseEvent ShowStepForm(Me, Nothing)
            Case My.Resources.SUBWIN_FILE_FOLDER_LAD
                RaiseEvent ShowLadderForm(Me, Nothing)
            Case My.Resources.SUBWIN_FILE_FOLDER_CUSTOM_C1,
                 My.Resources.SUBWIN_FILE_FOLDER_CUSTOM_C2,
                 My.Resources.SUBWIN_FILE_FOLDER_CUSTOM_C3,
                 My.Resources.SUBWIN_FILE_FOLDER_CUSTOM_C4,
                 My.Resources.SUBWIN_FILE_FOLDER_CUSTOM_C5
                RaiseEvent ShowCustomSettingForm(Me, Nothing)

        End Select

    End Sub
    ' ロード時
    Private Sub SubformFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' イメージリストをコントロールに設定
        Me.TreeView1.ImageList = Me.ImageList1

        ' The image list is assigned before the nodes are built, so the folder icons resolve.
        CreateFileWindowNode()
    End Sub


    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' エンターキーがあるとき、プログラム起動
                StartProgram(TreeView1.SelectedNode)
        End Select
    End Sub

    ''' <summary>
    ''' NodeMouseClick fires before the selection changes. Assigning SelectedNode here lets
    ''' StartProgram, which reads SelectedNode, see the clicked node.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        ' マウスによる選択ノードの変更を、表示と同期
        TreeView1.SelectedNode = e.Node  ' イベント駆動

        ' プログラム起動
        StartProgram(TreeView1.SelectedNode)
    End Sub

End Class
