<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParameterGroupListForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParameterGroupListForm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ListViewMenuList = New System.Windows.Forms.ListView()
        Me.ColumnHeaderMark = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderKeyName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderIndex = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonPreview = New System.Windows.Forms.Button()
        Me.ButtonPrint = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.ListViewMenuList, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'ListViewMenuList
        '
        Me.ListViewMenuList.CheckBoxes = True
        Me.ListViewMenuList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderMark, Me.ColumnHeaderName, Me.ColumnHeaderKeyName, Me.ColumnHeaderGroup, Me.ColumnHeaderIndex})
        resources.ApplyResources(Me.ListViewMenuList, "ListViewMenuList")
        Me.ListViewMenuList.FullRowSelect = True
        Me.ListViewMenuList.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {CType(resources.GetObject("ListViewMenuList.Groups"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("ListViewMenuList.Groups1"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("ListViewMenuList.Groups2"), System.Windows.Forms.ListViewGroup)})
        Me.ListViewMenuList.Name = "ListViewMenuList"
        Me.ListViewMenuList.UseCompatibleStateImageBehavior = False
        Me.ListViewMenuList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderMark
        '
        resources.ApplyResources(Me.ColumnHeaderMark, "ColumnHeaderMark")
        '
        'ColumnHeaderName
        '
        resources.ApplyResources(Me.ColumnHeaderName, "ColumnHeaderName")
        '
        'ColumnHeaderKeyName
        '
        resources.ApplyResources(Me.ColumnHeaderKeyName, "ColumnHeaderKeyName")
        '
        'ColumnHeaderGroup
        '
        resources.ApplyResources(Me.ColumnHeaderGroup, "ColumnHeaderGroup")
        '
        'ColumnHeaderIndex
        '
        resources.ApplyResources(Me.ColumnHeaderIndex, "ColumnHeaderIndex")
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonPreview, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonPrint, 2, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'ButtonPreview
        '
        resources.ApplyResources(Me.ButtonPreview, "ButtonPreview")
        Me.ButtonPreview.Name = "ButtonPreview"
        Me.ButtonPreview.UseVisualStyleBackColor = True
        '
        'ButtonPrint
        '
        resources.ApplyResources(Me.ButtonPrint, "ButtonPrint")
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.UseVisualStyleBackColor = True
        '
        'ParameterGroupListForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ParameterGroupListForm"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ListViewMenuList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderMark As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents ButtonPreview As System.Windows.Forms.Button
    Friend WithEvents ColumnHeaderKeyName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderIndex As System.Windows.Forms.ColumnHeader
End Class
