' Hosts up to three docked sub-forms in a left-docked panel that holds an upper and a lower
' SplitContainer separated by a Splitter. DRegister goes in the upper container's first pane, FBD
' in its second pane and SequenceTable in the lower container's first pane. AddSubWindow and
' RemoveWindow keep a reference count per type, so only the first form added is shown, and that
' form is closed when the count returns to zero. A pane's shown state is stored as the Enabled
' flag of its first child. VisibleWindow writes that flag, and RefleshDisp reads it back to
' recompute collapse, heights, docking and visibility in one suspended layout pass.
Imports TypeSubWindow = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TypeSubWindow
Public Class SubWindowPanel
  Inherits Panel
  Private _SplitPanel(1) As SplitContainer
  Private _Splitter As Splitter
  ''' <summary>
  ''' Reference count per window type, indexed directly by the TypeSubWindow value, so that value
  ''' must lie between 0 and 4.
  ''' </summary>
  Private _FormCoount(4) As Integer
  ''' <summary>
  ''' First form added for each type, kept so RemoveWindow can close it; later forms of the same
  ''' type are only counted.
  ''' </summary>
  Private _FormCollection(4) As Form
  ''' <summary>
  ''' 引数値のサブウィンドウが可視かを判断する
  ''' </summary>
  ''' <param name="WindowType">サブウィンドウ型</param>
  ''' <value>可視にする/しない</value>
  ''' <returns>True : 可視にする/する</returns>
  Default Public Property VisibleWindow(ByVal WindowType As TypeSubWindow) As Boolean
    Get
      ' A pane reads as visible when it hosts a control whose Enabled flag is set; types without a
      ' pane here report False.
      Select Case WindowType
        Case TypeSubWindow.DRegister
          Return Not GetCollapsed(_SplitPanel(0).Panel1)
        Case TypeSubWindow.FBD
          Return Not GetCollapsed(_SplitPanel(0).Panel2)
        Case TypeSubWindow.SequenceTable
          Return Not GetCollapsed(_SplitPanel(1).Panel1)
        Case Else
          Return False
      End Select
    End Get
    Set(ByVal value As Boolean)
      Select Case WindowType
        Case Is = TypeSubWindow.DRegister
          ' RefleshDisp overwrites this collapse flag with one derived from the child's Enabled
          ' flag written next, so the pane ends up collapsed exactly when value is False or the
          ' pane has no form.
          _SplitPanel(0).Panel1Collapsed = value
          SetChildVisible(_SplitPanel(0).Panel1, value)
        Case Is = TypeSubWindow.FBD
          _SplitPanel(0).Panel2Collapsed = value
          SetChildVisible(_SplitPanel(0).Panel2, value)
        Case Is = TypeSubWindow.SequenceTable
          _SplitPanel(1).Panel1Collapsed = value
          SetChildVisible(_SplitPanel(1).Panel1, value)
        Case Else
          Exit Property
      End Select

      RefleshDisp()
    End Set
  End Property

  Public Sub New()
    _SplitPanel(0) = New SplitContainer
    _Splitter = New Splitter
    _SplitPanel(1) = New SplitContainer

    _SplitPanel(0).SuspendLayout()
    _SplitPanel(1).SuspendLayout()

    Me.SuspendLayout()
    '
    'SplitContainer1
    '
    _SplitPanel(0).Dock = System.Windows.Forms.DockStyle.Top
    _SplitPanel(0).Location = New System.Drawing.Point(0, 0)
    _SplitPanel(0).Name = "SplitContainer1"
    _SplitPanel(0).Orientation = System.Windows.Forms.Orientation.Horizontal
    ' Me.Height is read here before the Size assignment below; RefleshDisp recomputes both
    ' container heights later.
    _SplitPanel(0).Size = New System.Drawing.Size(200, Me.Height \ 2)
    _SplitPanel(0).SplitterDistance = 61
    _SplitPanel(0).TabIndex = 0
    _SplitPanel(0).Visible = True
    '
    'Panel1
    '
    Me.Controls.Add(_SplitPanel(1))
    Me.Controls.Add(_Splitter)
    Me.Controls.Add(_SplitPanel(0))
    Me.Dock = System.Windows.Forms.DockStyle.Left
    Me.Location = New System.Drawing.Point(0, 0)
    Me.Name = "Panel1"
    Me.Size = New System.Drawing.Size(200, 266)
    Me.TabIndex = 1
    '
    'Splitter1
    '
    _Splitter.Dock = System.Windows.Forms.DockStyle.Top
    _Splitter.Location = New System.Drawing.Point(0, 128)
    _Splitter.Name = "Splitter1"
    _Splitter.Size = New System.Drawing.Size(200, 3)
    _Splitter.TabIndex = 1
    _Splitter.TabStop = False
    _Splitter.Visible = True
    '
    'SplitContainer2
    '
    _SplitPanel(1).Dock = System.Windows.Forms.DockStyle.Fill
    _SplitPanel(1).Location = New System.Drawing.Point(0, 131)
    _SplitPanel(1).Name = "SplitContainer2"
    _SplitPanel(1).Orientation = System.Windows.Forms.Orientation.Horizontal
    _SplitPanel(1).Size = New System.Drawing.Size(200, Me.Height \ 2)
    _SplitPanel(1).SplitterDistance = 65
    _SplitPanel(1).TabIndex = 2
    _SplitPanel(1).Visible = True

    _SplitPanel(0).ResumeLayout(False)
    _SplitPanel(1).ResumeLayout(False)

    Me.ResumeLayout(False)

    For i As Integer = 0 To _FormCoount.Length - 1
      _FormCoount(i) = 0
    Next
  End Sub

  Public Sub AddSubWindow(ByVal WindowType As TypeSubWindow, ByVal AddForm As Form)
    ' Only the first form of a type is hosted; a later FBD or SequenceTable call just raises the
    ' count, so two FBD adds need two RemoveWindow calls before the form closes.
    If _FormCoount(WindowType) = 0 Then
      _FormCollection(WindowType) = AddForm
      Select Case WindowType
        Case Is = TypeSubWindow.DRegister
          _SplitPanel(0).Panel1.Controls.Add(AddForm)
        Case Is = TypeSubWindow.FBD
          _SplitPanel(0).Panel2.Controls.Add(AddForm)
        Case Is = TypeSubWindow.SequenceTable
          _SplitPanel(1).Panel1.Controls.Add(AddForm)
        Case Else
          Exit Sub
      End Select

      ' Borderless and Fill-docked so the form covers its pane; as a newly added Enabled child it
      ' makes GetCollapsed report the pane as shown.
      AddForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
      AddForm.Dock = Windows.Forms.DockStyle.Fill
      AddForm.Visible = True

      RefleshDisp()
    ElseIf WindowType = TypeSubWindow.DRegister Then
      Exit Sub
    End If
    _FormCoount(WindowType) += 1
  End Sub

  Public Function RemoveWindow(ByVal WindowType As TypeSubWindow) As Boolean
    ' Counts never go below zero; removing an absent type returns False.
    If _FormCoount(WindowType) <= 0 Then
      Return False
    End If

    _FormCoount(WindowType) -= 1

    If _FormCoount(WindowType) = 0 Then
      ' At zero the stored form is closed and its pane un-collapsed; RefleshDisp then re-derives
      ' the state from whatever child the pane still holds. True is returned only for this
      ' transition.
      _FormCollection(WindowType).Close()
      Select Case WindowType
        Case Is = TypeSubWindow.DRegister
          _SplitPanel(0).Panel1Collapsed = False
        Case Is = TypeSubWindow.FBD
          _SplitPanel(0).Panel2Collapsed = False
        Case Is = TypeSubWindow.SequenceTable
          _SplitPanel(1).Panel1Collapsed = False
        Case Else
          Return False
      End Select

      RefleshDisp()

      Return True
    Else
      Return False
    End If
  End Function

  Private Sub SetChildVisible(ByVal SplitterPanel As SplitterPanel, ByVal Visibled As Boolean)
    ' Only the first child is touched, the same control GetCollapsed reads.
    If (SplitterPanel.HasChildren) Then SplitterPanel.Controls(0).Enabled = Visibled
  End Sub
  ''' <summary>
  ''' Divides the panel height evenly among shown slots and gives each container its share count;
  ''' the 3-pixel splitter is not subtracted. Example: Height 266 with slots {T,T,T,F} gives Count 3
  ''' and share 88, so the upper container is 176 high with its divider at 88, and the lower one is
  ''' 88.
  ''' </summary>
  Private Sub SetHeight(ByVal Enabled() As Boolean)
    Dim mHeight As Integer = Me.Height
    Dim mPosition As Integer = 0
    Dim Count As Integer = 0

    If (mHeight < _SplitPanel(0).Panel1MinSize) Then
      Exit Sub
    End If

    For i As Integer = 0 To Enabled.Length - 1
      If Enabled(i) Then Count += 1
    Next

    If Count > 0 Then
      mHeight = mHeight \ Count

      For i As Integer = 0 To 1
        If (Enabled(i)) Then
          mPosition += mHeight
        End If
      Next

      _SplitPanel(0).Height = mPosition
      If (Enabled(0) And Enabled(1)) Then
        _SplitPanel(0).SplitterDistance = _SplitPanel(0).Height \ 2
      ElseIf (Enabled(0) And Enabled(1) = False) Then
        _SplitPanel(0).SplitterDistance = _SplitPanel(0).Height
      End If

      mPosition = 0
      For i As Integer = 2 To 3
        If (Enabled(i)) Then
          mPosition += mHeight
        End If
      Next
      _SplitPanel(1).Height = mPosition

      If (Enabled(2) And Enabled(3)) Then
        _SplitPanel(1).SplitterDistance = _SplitPanel(1).Height \ 2
      End If

    End If
  End Sub
  ''' <summary>
  ''' The whole panel hides when no slot is shown, and each container hides when both of its slots
  ''' are off.
  ''' </summary>
  Private Sub SetVisible(ByVal Enabled() As Boolean)
    Me.Visible = Enabled(0) Or Enabled(1) Or Enabled(2) Or Enabled(3)

    _SplitPanel(0).Visible = Enabled(0) Or Enabled(1)
    _SplitPanel(1).Visible = Enabled(2) Or Enabled(3)

    If (Enabled(0) Or Enabled(1)) And (Enabled(2) Or Enabled(3)) Then
      ' Top表示、中間スプリッタ表示、下に広がる
      _SplitPanel(0).Dock = Windows.Forms.DockStyle.Top
      _Splitter.Dock = Windows.Forms.DockStyle.Top
      _SplitPanel(1).Dock = Windows.Forms.DockStyle.Fill
    End If

    ' This test alone fixes the final docking: the upper container fills the panel only when it
    ' alone has content, and every other combination, including nothing shown, gets the stacked
    ' Top/Top/Fill layout.
    If (Enabled(0) Or Enabled(1)) And ((Enabled(2) Or Enabled(3)) = False) Then
      ' 表示領域いっぱい
      _SplitPanel(0).Dock = Windows.Forms.DockStyle.Fill
    Else
      ' 上の土台のドッキング、中間スプリッタのドッキング、下の土台をいっぱいに
      _SplitPanel(0).Dock = Windows.Forms.DockStyle.Top
      _Splitter.Dock = Windows.Forms.DockStyle.Top
      _SplitPanel(1).Dock = Windows.Forms.DockStyle.Fill
    End If
  End Sub

  ''' <summary>
  ''' Reads each pane's shown state, applies it as collapse flags, then sizes before redocking so
  ''' SetHeight sees the current panel height; suspending all four controls lets the result be laid
  ''' out once on resume.
  ''' </summary>
  Private Sub RefleshDisp()
    Dim Enabled() As Boolean = {False, False, False, False}
    Me.SuspendLayout()

    _SplitPanel(0).SuspendLayout()
    _Splitter.SuspendLayout()
    _SplitPanel(1).SuspendLayout()

    Enabled(0) = Not GetCollapsed(_SplitPanel(0).Panel1)
    Enabled(1) = Not GetCollapsed(_SplitPanel(0).Panel2)
    Enabled(2) = Not GetCollapsed(_SplitPanel(1).Panel1)
    Enabled(3) = Not GetCollapsed(_SplitPanel(1).Panel2)

    _SplitPanel(0).Panel1Collapsed = Not Enabled(0)
    _SplitPanel(0).Panel2Collapsed = Not Enabled(1)
    _SplitPanel(1).Panel1Collapsed = Not Enabled(2)
    _SplitPanel(1).Panel2Collapsed = Not Enabled(3)

    SetHeight(Enabled)
    SetVisible(Enabled)

    _SplitPanel(1).ResumeLayout()
    _Splitter.ResumeLayout()
    _SplitPanel(0).ResumeLayout()

    Me.ResumeLayout()
  End Sub


  Private Function GetCollapsed(ByVal SplitterPanel As SplitterPanel) As Boolean
    ' 子供がいない場合は非表示判断をする
    If (Not SplitterPanel.HasChildren) Then Return True

    ' 表示しているかを判断
    Return Not SplitterPanel.Controls(0).Enabled
  End Function


End Class
