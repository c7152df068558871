' Builds a register tree from an array of register descriptors, placing the entries under a clone
' of a template node, and lets the user drag leaf entries out as their descriptor objects.
' SetRegisterInfo supplies the array and the template and calls SetDRegisterInfo. That method
' files each entry under the template node picked by its three group indices, filters it by its
' enable bits and the debug flag, then has remove_ZeroNode prune branches left without entries.
' Each entry node's Tag holds its array index, which ItemDrag uses to find the descriptor. Setting
' DebugRegister rebuilds the tree once a template exists.
Imports DRegisterInfo = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DRegisterInfo
Public Class SubformRegister

  Private strDRegInfo() As DRegisterInfo = Nothing
  Private _OriginalNode As TreeNode
  Private _DebugRegister As Boolean

  ''' <summary>
  ''' DRegTree内の全てのノードを表示
  ''' コンテキストメニューの表示
  ''' </summary>
  Private Sub RegiTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RegiTree.MouseDown
    ' Any mouse button selects the node under the cursor, so the context menu and ItemDrag act on
    ' it; clicking empty space selects nothing.
    Dim treeview As TreeView = _
        CType(sender, TreeView)
    ' カーソルの位置にあるノードをSelectedNodeにする
    treeview.SelectedNode = treeview.GetNodeAt(e.X, e.Y)
  End Sub

  Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
    Dim selectedNode As TreeNode = RegiTree.SelectedNode
    ' The menu opens only over a node that has children.
    If selectedNode Is Nothing Then
      e.Cancel = True
    Else
      If selectedNode.Nodes.Count = 0 Then
        e.Cancel = True
      End If
    End If
  End Sub

  Private Sub ExpandAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllToolStripMenuItem.Click
    Dim selectedNode As TreeNode = RegiTree.SelectedNode
    If Not selectedNode Is Nothing Then
      ' Expands the whole tree, not just the selection, then scrolls the selected node to the top.
      RegiTree.ExpandAll()
      RegiTree.SelectedNode = selectedNode
      RegiTree.TopNode = selectedNode
    End If
  End Sub

  Private Sub CollapseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseAllToolStripMenuItem.Click
    RegiTree.CollapseAll()
    ' Keeps the first root open so its top-level groups stay listed.
    RegiTree.Nodes(0).Expand()
  End Sub

  ''' <summary>
  ''' DRegTree内の全てのノードのドラッグ開始
  ''' </summary>
  Private Sub RegiTree_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles RegiTree.ItemDrag
    Dim treeView As TreeView = CType(sender, TreeView)
    ' Only nodes with no descendants whose parent carries a Tag are dragged; their numeric Tag is
    ' the array index SetDRegisterInfo stored, so the drag payload is that descriptor.
    If treeView.SelectedNode.GetNodeCount(True) = 0 Then
      If treeView.SelectedNode.Parent.Tag Is Nothing Then Exit Sub
      Dim tVal As Object = treeView.SelectedNode.Tag
      If IsNumeric(tVal) Then
        Dim step_num As Integer = CType(treeView.SelectedNode.Tag, Integer)

        treeView.DoDragDrop(strDRegInfo(step_num), DragDropEffects.All)
      End If
    End If
  End Sub

  ''' <summary>
  ''' DRegInfoのオブジェクトをTreeView内表示用に設定
  ''' </summary>
  Public Sub SetRegisterInfo(ByVal DregInfo() As DRegisterInfo, _
                    ByVal TN As TreeNode)
    strDRegInfo = DregInfo

    _OriginalNode = TN
    ' Rebuilds with the current debug flag; until this runs, setting DebugRegister does not
    ' rebuild.
    SetDRegisterInfo(DebugRegister)
  End Sub

  ''' <summary>
  ''' Regtree内のすべてのノードを閉じ、ExpandNodeNamesに含まれるノードだけを展開
  ''' </summary>
  ''' <param name="ExpandNodeNames">開くノード名</param>
  Public Sub ExpandRegisterTree(ByVal ExpandNodeNames As System.Collections.Generic.List(Of String))
    Dim node As TreeNode
    Dim now As TreeNode

    RegiTree.CollapseAll()

    ' Matches on Text, so every node with a listed name opens together with all its ancestors; an
    ' empty list leaves the tree fully collapsed.
    For Each node In GetAllNodes(RegiTree.Nodes)
      If ExpandNodeNames.Contains(node.Text) Then
        node.Expand()

        now = node
        Do While (Not (IsNothing(now.Parent)))
          now.Parent.Expand()
          now = now.Parent
        Loop

      End If
    Next
  End Sub

  ''' <summary>
  ''' Regtree内のすべての子ノードを取得する
  ''' </summary>
  ''' <returns>すべての子ノード</returns>
  Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList
    ' Pre-order flattening: each node precedes its descendants.
    Dim AllNodes As New ArrayList()

    For Each node As TreeNode In Nodes
      AllNodes.Add(node)
      If node.GetNodeCount(False) > 0 Then
        AllNodes.AddRange(GetAllNodes(node.Nodes))
      End If
    Next node

    Return AllNodes
  End Function

  ''' <summary>
  ''' DRegisterInfoのオブジェクトを基にTreeNodeの表示を行う
  ''' </summary>
  Private Sub SetDRegisterInfo(ByVal DebugMode As Boolean)
    Dim nodeTitle As String

    Dim visiblichk As Boolean = False

    Dim TN As TreeNode
    RegiTree.Nodes.Clear()
    ' Entries are added to a copy of the template; the uncloned _OriginalNode is still read below
    ' for the group Tag test.
    RegiTree.Nodes.Add(_OriginalNode.Clone())
    RegiTree.Nodes(0).Expand()
    RegiTree.HideSelection = False
    For Sequre As Integer = 0 To strDRegInfo.Length - 1
      With strDRegInfo(Sequre)
        ' Entries with a negative first group index are skipped.
        If .nGroup1 >= 0 Then
          visiblichk = False
          ' (bits And n)/n equals 1 exactly when bit n is set. Any of bits 32, 16, 8 or 2 makes an
          ' entry visible, but bit 4, tested last, replaces that with DebugMode: value 6 shows
          ' only in debug mode, value 8 always.
          If (.RegisterEnabledBit And 32) / 32 = 1 Then
            visiblichk = True
          End If
          If (.RegisterEnabledBit And 16) / 16 = 1 Then
            visiblichk = True
          End If
          If (.RegisterEnabledBit And 8) / 8 = 1 Then
            visiblichk = True
          End If
          If (.RegisterEnabledBit And 2) / 2 = 1 Then
            visiblichk = True
          End If
          If (.RegisterEnabledBit And 4) / 4 = 1 Then
            visiblichk = DebugMode
          End If
          If visiblichk = True Then
            ' A third-level group tagged 1 numbers its entries from DRegStartNum, other groups
            ' from DispDRegNum, both shown one-based; fromDRegTree records which was used.
            If _OriginalNode.Nodes(.nGroup1).Nodes(.nGroup2).Nodes(.nGroup3).Tag.Equals(1) Then
              ' タグに1が格納されている場合は配列と同じ名前に'1'を付加して表示する。
              Dim disp_num As Integer = .DRegStartNum + 1
              TN = RegiTree.Nodes(0).Nodes(.nGroup1).Nodes(.nGroup2).Nodes(.nGroup3).Nodes.Add(.sDRegMark & " : " & disp_num)
              .fromDRegTree = False

            Else
              Dim disp_num As Integer = .DispDRegNum + 1 ' 表示する番号はゼロベースの番号に1を足したものとする
              nodeTitle = .sDRegMark & " : " & disp_num.ToString()
              '+++ Ver.6.2:20150710 つづき デバイス番号関連の問題暫定対応(V-CSI改%M122番でサーバ&クライアント不整合) +++++++++++++++++++
              If (disp_num >= 20000) Then
                nodeTitle = .sDRegMark
              End If
              '+++ End ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

              TN = RegiTree.Nodes(0).Nodes(.nGroup1).Nodes(.nGroup2).Nodes(.nGroup3).Nodes.Add(nodeTitle)
              .fromDRegTree = True
            End If
            ' The array index in Tag is what ItemDrag reads back.
            RegiTree.Nodes(0).Nodes(.nGroup1).Nodes(.nGroup2).Nodes(.nGroup3).Nodes(TN.Index).Tag = Sequre
            RegiTree.Nodes(0).Nodes(.nGroup1).Nodes(.nGroup2).Nodes(.nGroup3).Nodes(TN.Index).ToolTipText = .sDRegName
            '+++ Ver.6.2:20160912 R&D基本、オンラインRW不可を青文字にする +++++++++++++++++++
            TN.ForeColor = Color.Black
            ' Entries with bit 4, the ones shown only in debug mode, are drawn in blue.
            If (.RegisterEnabledBit And 4) / 4 = 1 Then
              TN.ForeColor = Color.Blue
            End If
            '--- End ------------------------------------------------------------------------------
          End If
        End If
      End With
    Next
    ' Pruning runs after every entry is placed, so group nodes that received none are removed.
    remove_ZeroNode(RegiTree)
  End Sub
  Private Const COLON As String = " : "
  Private node_level As Integer = 0
  Private Const node_check_limit As Integer = 4

  ''' <summary>
  ''' Removes childless children of n and recurses while the depth stays below node_check_limit.
  ''' Started from the root at depth 0, it scans group levels one to three, so entry nodes under
  ''' third-level groups are never examined and the root itself is never removed.
  ''' </summary>
  Private Sub check_zeronode(ByVal n As TreeNode, ByRef node_level As Integer, ByRef isRemoved As Boolean)
    Dim sp As Integer
    node_level += 1
    If node_level < node_check_limit Then
      Do
        For Each tn As TreeNode In n.Nodes
          sp = node_level * 5
          If tn.Nodes.Count = 0 Then
            tn.Remove()
            isRemoved = True
            ' After a removal the child list is scanned again from its start; only a pass without
            ' removal reaches Exit Do.
            Continue Do ' 繰り返し中に要素が消えるとうまくいかない
          Else
            check_zeronode(tn, node_level, isRemoved)
          End If
        Next tn
        Exit Do
      Loop

    End If
    ' The paired increment and decrement return node_level to its value on entry.
    node_level -= 1
  End Sub

  Private Sub remove_ZeroNode(ByVal RegisterTree As TreeView)
    node_level = 0   ' ゼロノードを再帰的にチェックするにあたって、ノードの深さを0に設定する
    ' A group emptied by removals beneath it is not seen again in the same pass, so passes repeat
    ' until one removes nothing. For example, an entry-less third-level group goes in pass one,
    ' its now-empty parent in pass two, and pass three stops.
    Do
      Dim isRemoved As Boolean = False
      For Each tn As TreeNode In RegisterTree.Nodes
        check_zeronode(tn, node_level, isRemoved)
        If isRemoved = True Then Exit For
      Next
      If Not isRemoved Then Exit Do
    Loop
  End Sub

  Public Property DebugRegister() As Boolean
    Get
      Return _DebugRegister
    End Get
    Set(ByVal Value As Boolean)
      _DebugRegister = Value
      ' Rebuilds only after SetRegisterInfo has supplied a template, so changing the flag shows or
      ' hides bit-4 entries in place.
      If (Not IsNothing(_OriginalNode)) Then SetDRegisterInfo(DebugRegister)
    End Set
  End Property
End Class
