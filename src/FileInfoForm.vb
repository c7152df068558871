' Edits an L5A_FileInfo record through a set of text boxes and keeps each box within a byte limit.
' On Load, the record's fields are copied into the boxes. Handlers are then attached to every text
' box in Panel1, the per-box limits are built and the IME mode is applied. On closing, UpdateData
' copies the boxes back into the same record. KeyPress refuses a character that would push the
' text past its limit, and TextChanged trims any excess that still gets in and marks the record
' Modified.
Option Explicit On
Option Strict On


Public Class FileInfoForm

#Region "フィールド"
    '文字制限情報用構造体
    Private Structure TargetTextBox
        ''' <summary>
        ''' Pairs a byte limit with the box it applies to, as filled in by GetTargetTextBox.
        ''' </summary>
        Dim MaxByte As Integer
        Dim Control As TextBox
    End Structure

    ''' <summary>
    ''' This is the record the form displays and writes back to, so the caller reads the edits
    ''' through the L5A_FileInfo property after the form closes.
    ''' </summary>
    Private _workData As L5A_FileInfo
    ''' <summary>
    ''' Keys are control Name strings and values are boxed Integers; it is filled in Load and read
    ''' on every key press and text change.
    ''' </summary>
    Private _maxByteInfo As Hashtable               '各コントロールの最大文字数情報
    ''' <summary>
    ''' Only DisableImeMode is read, in SetIMEMode, so this must be set before the form loads or
    ''' ChangeImeMode called afterwards.
    ''' </summary>
    Private _l5aStatus As L5A_MNG.IL5A_Host.L5AStatus
    ''' <summary>
    ''' Set on Enter and cleared by the first MouseDown or by Leave, so only the click that brings
    ''' focus to a box selects all of its text.
    ''' </summary>
    Private _firstMouseDown As Boolean = False      '初めてのマウスDown（テキストボックスクリックによる選択時のテキスト範囲選択時用）
#End Region

#Region "プロパティ"
    Public Property L5A_FileInfo() As L5A_FileInfo
        Get
            Return _workData
        End Get
        Set(ByVal value As L5A_FileInfo)
            _workData = value
        End Set
    End Property

    Public WriteOnly Property L5AStatus() As L5A_MNG.IL5A_Host.L5AStatus
        Set(ByVal value As L5A_MNG.IL5A_Host.L5AStatus)
            _l5aStatus = value
        End Set
    End Property
#End Region

#Region "内部処理"
    ''' <summary>
    ''' Runs in Load before SetEventHandler, so filling the boxes raises no handled TextChanged,
    ''' does not set Modified, and shows over-long values untrimmed.
    ''' </summary>
    Private Sub DisplayWorkdata()
        txtRow0.Text = _workData.FileInfo
        txtRow2_col0.Text = _workData.UserNameTitle
        txtRow2_col1.Text = _workData.UserName

        txtRow3_col0.Text = _workData.DeliveryTitle
        txtRow3_col1.Text = _workData.Delivery

        txtRow4_col0.Text = _workData.DeviceTitle
        txtRow4_col1.Text = _workData.Device

        txtRow7_col0.Text = _workData.ModelTitle
        txtRow7_col1.Text = _workData.Model

        txtRow8_col0.Text = _workData.OrderNumberTitle
        txtRow8_col1.Text = _workData.OrderNumber

        txtRow9_col0.Text = _workData.SerialNumberTitle
        txtRow9_col1.Text = _workData.SerialNumber

        txtRow10_col0.Text = _workData.AuthorTitle
        txtRow10_col1.Text = _workData.Author

        txtRow11_col0.Text = _workData.CreationDateTitle
        txtRow11_col1.Text = _workData.CreationDate

        txtRow12_col0.Text = _workData.ManualNumberTitle
        txtRow12_col1.Text = _workData.ManualNumber

        txtRow13_col0.Text = _workData.RevNumberTitle
        txtRow13_col1.Text = _workData.RevNumber

        txtRow5.Text = _workData.OverView
        txtRow6.Text = _workData.Memo
    End Sub

    ''' <summary>
    ''' WorkData更新
    ''' </summary>
    Public Sub UpdateData()
        ' Also run from FormClosing, so every close copies all boxes back. A new field needs a
        ' matching line here, in DisplayWorkdata and in GetMaxByteInfo.
        _workData.FileInfo = txtRow0.Text
        _workData.UserNameTitle = txtRow2_col0.Text
        _workData.UserName = txtRow2_col1.Text

        _workData.DeliveryTitle = txtRow3_col0.Text
        _workData.Delivery = txtRow3_col1.Text

        _workData.DeviceTitle = txtRow4_col0.Text
        _workData.Device = txtRow4_col1.Text

        _workData.ModelTitle = txtRow7_col0.Text
        _workData.Model = txtRow7_col1.Text

        _workData.OrderNumberTitle = txtRow8_col0.Text
        _workData.OrderNumber = txtRow8_col1.Text

        _workData.SerialNumberTitle = txtRow9_col0.Text
        _workData.SerialNumber = txtRow9_col1.Text

        _workData.AuthorTitle = txtRow10_col0.Text
        _workData.Author = txtRow10_col1.Text

        _workData.CreationDateTitle = txtRow11_col0.Text
        _workData.CreationDate = txtRow11_col1.Text

        _workData.ManualNumberTitle = txtRow12_col0.Text
        _workData.ManualNumber = txtRow12_col1.Text

        _workData.RevNumberTitle = txtRow13_col0.Text
        _workData.RevNumber = txtRow13_col1.Text

        _workData.OverView = txtRow5.Text
        _workData.Memo = txtRow6.Text
    End Sub

    ''' <summary>
    ''' イベントハンドラの設定
    ''' </summary>
    Private Sub SetEventHandler()
        Dim ctl As Control
        ' Only direct children of Panel1 get the limit, select-all and context menu handling.
        For Each ctl In Me.Panel1.Controls
            If TypeOf (ctl) Is TextBox Then
                Dim txt As TextBox = CType(ctl, TextBox)
                AddHandler txt.KeyPress, AddressOf KeyPress
                AddHandler txt.TextChanged, AddressOf TextChanged
                AddHandler txt.Enter, AddressOf TextEnter
                AddHandler txt.Leave, AddressOf TextLeave
                AddHandler txt.MouseDown, AddressOf TextMouseDown
                txt.ContextMenuStrip = New ContextMenuStrip                     'コピペできないようにするため
            End If
        Next
    End Sub

    ''' <summary>
    ''' 各コントロールの最大文字数情報を取得
    ''' </summary>
    Private Function GetMaxByteInfo() As Hashtable
        ' Every text box in Panel1 needs an entry: for a missing name the Hashtable returns
        ' Nothing and GetTargetTextBox fails on ToString. Values are limits as counted by
        ' ExtraByte, so 40 allows 40 half-width or 20 full-width characters.
        Dim ht As New Hashtable()
        With ht
            .Add(txtRow0.Name, 40)              'FileInfo
            .Add(txtRow2_col0.Name, 32)         'UserNameTitle
            .Add(txtRow2_col1.Name, 40)         'UserName
            .Add(txtRow3_col0.Name, 32)         'DeliveryTitle
            .Add(txtRow3_col1.Name, 40)         'Delivery
            .Add(txtRow4_col0.Name, 32)         'DeviceTitle
            .Add(txtRow4_col1.Name, 40)         'Device

            .Add(txtRow7_col0.Name, 32)         'ModelTitle
            .Add(txtRow7_col1.Name, 40)         'Model
            .Add(txtRow8_col0.Name, 32)         'OrderNumberTitle
            .Add(txtRow8_col1.Name, 40)         'OrderNumber
            .Add(txtRow9_col0.Name, 32)         'SerialNumberTitle
            .Add(txtRow9_col1.Name, 40)         'SerialNumber
            .Add(txtRow10_col0.Name, 32)        'AuthorTitle
            .Add(txtRow10_col1.Name, 40)        'Author
            .Add(txtRow11_col0.Name, 32)        'CreationDateTitle
            .Add(txtRow11_col1.Name, 40)        'CreationDate
            .Add(txtRow12_col0.Name, 32)        'ManualNumberTitle
            .Add(txtRow12_col1.Name, 40)        'ManualNumber
            .Add(txtRow13_col0.Name, 32)        'RevNumberTitle
            .Add(txtRow13_col1.Name, 40)        'RevNumber
            .Add(txtRow5.Name, 32)              'OverView
            .Add(txtRow6.Name, 1200)            'Memo
        End With

        Return ht
    End Function

    ''' <summary>
    ''' コントロールの文字制限情報を取得
    ''' </summary>
    Private Function GetTargetTextBox() As TargetTextBox
        Dim info As New TargetTextBox()

        ' IME入力中に規制を解く問題の修正
        info.Control = CType(Me.ActiveControl, TextBox)

        ' The limit is taken from the active control rather than the event's sender; the handlers
        ' compare the two names and ignore events from any other box. CType throws if the active
        ' control is not a TextBox.
        info.MaxByte = Integer.Parse(_maxByteInfo(info.Control.Name).ToString())
        Return info
    End Function

    ''' <summary>
    ''' 超過バイト数の計算
    ''' </summary>
    ''' <param name="value">文字列</param>
    ''' <param name="max">最大バイト数</param>
    Private Function ExtraByte(ByVal value As String, ByVal max As Integer) As Integer
        ' Returns the used bytes minus max, so a negative value is the room left. For example,
        ' "ab" plus one full-width character with max 3 counts 1+1+2 = 4 and returns 1. Control
        ' characters such as line breaks in the memo box cost nothing.
        Dim bytecount As Integer = 0
        For i As Integer = 0 To value.Length - 1
            If Char.IsControl(value, i) Then
                Continue For
            End If
            If StringCheck.IsHankaku(value.Substring(i, 1)) Then    ' 問合わせNo 740対応
                bytecount += 1
            Else
                bytecount += 2
            End If
        Next
        Return bytecount - max
    End Function

    ''' <summary>
    ''' 超過バイト文の文字列を削る
    ''' </summary>
    Private Function CutExtraString(ByVal value As String, ByVal extra As Integer) As String
        Dim result As String = String.Empty
        '全角文字を考慮して最大数文に達するインデックスを探す
        Dim tmp As Integer = extra
        ' Walks from the end, charging each non-control character's width against extra; while the
        ' remainder stays at 0 or above, the character is dropped. If a full-width character
        ' brings it to exactly -1, it is dropped too, since half a character cannot go. For
        ' example, with extra 1 and a trailing full-width character, 1-2 = -1 removes it (2
        ' bytes); the next character reaches -2 or lower and is kept, as is everything before it.
        ' Control characters are always kept, and nothing is dropped when extra is 0 or less.
        For i As Integer = value.Length - 1 To 0 Step -1
            If Not Char.IsControl(value, i) Then
                '1バイト文字,  2バイト文字を考慮して文字を消してく
                Dim dec1 As Boolean = False
                If StringCheck.IsHankaku(value.Substring(i, 1)) Then    ' 問合わせNo 740対応
                    tmp -= 1
                    dec1 = True
                Else
                    tmp -= 2
                    dec1 = False
                End If

                If extra > 0 Then
                    If tmp >= 0 Then
                        Continue For
                    Else
                        If tmp.Equals(-1) AndAlso dec1 = False Then
                            Continue For
                        End If
                    End If
                End If
            End If

            result = value.Substring(i, 1) & result
        Next
        Return result
    End Function

#End Region

#Region "IME設定"
    ''' <summary>
    ''' IMEモード変更
    ''' </summary>
    Public Sub ChangeImeMode()
        ' Lets the host reapply the IME mode after changing L5AStatus.
        Call SetIMEMode()
    End Sub

    ''' <summary>
    ''' IME設定
    ''' </summary>
    Private Sub SetIMEMode()
        ' Every text box in Panel1 gets the same mode: Disable when DisableImeMode is set,
        ' otherwise On.
        Dim imemode As Windows.Forms.ImeMode = Windows.Forms.ImeMode.On
        If (_l5aStatus.DisableImeMode) Then
            imemode = Windows.Forms.ImeMode.Disable
        End If
        Dim ctl As Control
        For Each ctl In Me.Panel1.Controls
            If TypeOf (ctl) Is TextBox Then
                Dim txt As TextBox = CType(ctl, TextBox)
                txt.ImeMode = imemode
            End If
        Next
    End Sub

#End Region

#Region "フォームイベント"
    Private Sub FileInfoForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The boxes are filled before handlers attach, so loading does not mark the record
        ' modified, and the limit table exists before any user input can reach KeyPress or
        ' TextChanged.
        DisplayWorkdata()
        SetEventHandler()
        _maxByteInfo = GetMaxByteInfo()
        SetIMEMode()
    End Sub

    Private Sub FileInfoForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        UpdateData()
    End Sub
#End Region

#Region "テキストボックスイベント"
    Private Sub KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim bin As TargetTextBox = GetTargetTextBox()

        ' Keys arriving at a box other than the active one are swallowed.
        If Not bin.Control.Name.Equals(DirectCast(sender, TextBox).Name) Then
            e.Handled = True
            Exit Sub
        End If

        ' Builds the text as it would read once the typed character replaces the selection.
        ' Appending the character rather than inserting it at the caret gives the same byte count.
        ' Backspace and other control characters add no bytes, so they pass whenever the remaining
        ' text is within the limit.
        Dim result As String = bin.Control.Text
        Dim length As Integer = bin.Control.SelectionLength         '選択中の文字数
        Dim pos As Integer = bin.Control.SelectionStart             '選択されている文字数の開始点
        '選択されている文字数を文字列から差し引いておく
        result = result.Substring(0, pos) & result.Substring(pos + length)

        '入力されようとしてる文字が入った結果の文字列を作成する
        result += e.KeyChar.ToString

        '超過バイト数の確認
        If ExtraByte(result, bin.MaxByte) > 0 Then  ' 問合わせNo 740対応
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim bin As TargetTextBox = GetTargetTextBox()

        If Not bin.Control.Name.Equals(DirectCast(sender, TextBox).Name) Then
            Exit Sub
        End If

        ' Any change to the active box marks the record, even one that is then trimmed back.
        _workData.Modified = True

        Dim msg As String = bin.Control.Text
        Dim extra As Integer = ExtraByte(msg, bin.MaxByte)
        If extra > 0 Then                   ' 問合わせNo 740対応
            ' Detached while Text is rewritten so the assignment does not re-enter this handler;
            ' it is reattached after the caret is restored.
            RemoveHandler bin.Control.TextChanged, AddressOf TextChanged
            Dim selection As Integer = bin.Control.SelectionStart
            ' With the caret at the end, the excess is cut from the end. Otherwise only the part
            ' before the caret is trimmed, since that is where new text lands, and the caret goes
            ' to the end of that part. For example, with limit 4, "abXcd" and the caret at 3,
            ' "abX" becomes "ab", the caret moves to 2 and the text becomes "abcd".
            If bin.Control.TextLength = selection Then
                msg = CutExtraString(msg, extra)
            Else
                Dim tmp1 As String = msg.Substring(0, selection)
                Dim tmp2 As String = msg.Substring(selection)
                msg = CutExtraString(tmp1, extra)
                selection = msg.Length
                msg += tmp2
            End If
            bin.Control.Text = msg
            bin.Control.SelectionStart = selection
            AddHandler bin.Control.TextChanged, AddressOf TextChanged
        End If
    End Sub

    ' ASは全選択状態にする -------------------- START
    Private Sub TextEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' Also arms _firstMouseDown, so the first mouse press in the box selects all once more.
        DirectCast(sender, TextBox).SelectAll()
        _firstMouseDown = True
    End Sub

    Private Sub TextMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If _firstMouseDown Then
            DirectCast(sender, TextBox).SelectAll()
            _firstMouseDown = False
        End If
    End Sub

    Private Sub TextLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Disarms the flag when focus leaves without a mouse press, such as by Tab.
        _firstMouseDown = False
    End Sub
    ' ASは全選択状態にする -------------------- E N D
#End Region

End Class
