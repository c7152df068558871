' Stand-in for the Adobe Reader ActiveX wrapper (AxAcroPDFLib.AxAcroPDF) that HelpWindow uses.
' The real control is not available here. This plain control only records the file and page it
' is asked to show and paints them as text; it renders no PDF.
Namespace Global.AxAcroPDFLib

    Public Class AxAcroPDF
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Private _fileName As String = String.Empty
        Private _page As Integer = 1

        Public Sub New()
            Me.ResizeRedraw = True
        End Sub

        ''' <summary>Set by the designer from the form's resources; kept only so that line binds.</summary>
        Public Property OcxState() As System.Windows.Forms.AxHost.State

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>Records the file to show; an empty name clears the view.</summary>
        Public Function LoadFile(ByVal fileName As String) As Boolean
            _fileName = fileName
            _page = 1
            Invalidate()
            Return True
        End Function

        ''' <summary>Returns a version text, as the real control does when Reader is installed.</summary>
        Public Function GetVersions() As Object
            Return "stand-in"
        End Function

        Public Sub setCurrentPage(ByVal n As Integer)
            _page = n
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            Dim text As String = String.Empty
            If Not String.IsNullOrEmpty(_fileName) Then
                text = System.IO.Path.GetFileName(_fileName) & Environment.NewLine & "Page " & _page.ToString()
            End If
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, text, Me.Font, Me.ClientRectangle, Me.ForeColor, _
                System.Windows.Forms.TextFormatFlags.HorizontalCenter Or System.Windows.Forms.TextFormatFlags.VerticalCenter Or System.Windows.Forms.TextFormatFlags.WordBreak)
        End Sub

    End Class

End Namespace
