Public Class HelpWindow

    Private _AcroPDFInstalled As Boolean = False
    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
            ' A failed load is swallowed and sets _AcroPDFInstalled to False.
            Try
                AxAcroPDF1.LoadFile(Path)
                Dim Filename As String = System.IO.Path.GetFileName(_path)
                _AcroPDFInstalled = True
            Catch ex As Exception
                _AcroPDFInstalled = False
            End Try
        End Set
    End Property
    Private _path As String


    Private Sub HelpWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Path = String.Empty
    End Sub

    Public Sub New()
        Try
            InitializeComponent()
            Dim Ver = AxAcroPDF1.GetVersions()
            ' Assigning the path runs the setter, and a LoadFile that does not throw is the only
            ' place _AcroPDFInstalled becomes True, so Show displays the window only after a load
            ' succeeds.
            Path = String.Empty
        Catch ex As Exception
            MsgBox(My.Resources.MSG_E_ADOBE_ERROR, MsgBoxStyle.Exclamation, Me.Text)
            _AcroPDFInstalled = False
        End Try
    End Sub

    Public Sub setCurrentPage(ByVal Page As Integer)
        If Not (String.IsNullOrEmpty(Path)) Then
            AxAcroPDF1.setCurrentPage(Page)
            If WindowState = FormWindowState.Minimized Then
                WindowState = FormWindowState.Normal
            End If
        End If
    End Sub

    Public Overloads Sub Show(ByVal Path As String, ByVal DefaultPage As Integer)
        Cursor = Cursors.WaitCursor
        ' Path must be set first, because setCurrentPage does nothing while Path is empty.
        Me.Path = Path
        If _AcroPDFInstalled Then
            setCurrentPage(DefaultPage)
            Me.Show()
        Else
            Me.Close()
        End If
        Cursor = Cursors.Default
    End Sub
End Class
