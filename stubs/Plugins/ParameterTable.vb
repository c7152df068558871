' Stand-in: the parameter table the LLP stand-in answers from (stubs/ParameterTable.csv, copied
' beside Plugins.dll into addins/). It is not the real parameter DLL.

Imports System.Globalization

''' <summary>
''' The parameter table: the VERSION lines (DLL type and PARA_VER), the MENU lines (screens) and one
''' row per key, which serves every version. Comment lines start with '#'; blank lines are ignored.
''' </summary>
Friend Class ParameterTable

    Public Const FILE_NAME As String = "ParameterTable.csv"

    ''' <summary>
    ''' VERSION,DLLType name,PARA_VER,model ID word
    ''' </summary>
    Friend Class VersionLine
        Public DLLType As Integer
        Public TypeName As String
        Public ParaVer As String
        Public IdWord As String
    End Class

    ''' <summary>
    ''' Key,PNo,DReg,Size,Type,DP,Lower,Upper,Init,Unit,Level,Selections
    ''' </summary>
    Friend Class Row
        Public Key As String
        Public PNo As Integer
        Public DReg As Integer
        Public Size As Integer
        Public TypeName As String
        Public DP As Integer
        Public Lower As Double
        Public Upper As Double
        Public Init As String
        Public Unit As String
        Public Level As Integer
        '選択肢 (値の順)
        Public SelectionValues As New List(Of Integer)
        Public SelectionNames As New List(Of String)

        ''' <summary>記号 (キー名からPNO_を除いたもの)</summary>
        Public ReadOnly Property Sign() As String
            Get
                If Key.StartsWith("PNO_") Then
                    Return Key.Substring(4)
                End If
                Return Key
            End Get
        End Property

        Public ReadOnly Property HasSelection() As Boolean
            Get
                Return SelectionValues.Count > 0
            End Get
        End Property

        Public ReadOnly Property IsString() As Boolean
            Get
                Return TypeValue() = CInt(IL5A_Host.TE_PARA_TYPE.TE_PARA_STR)
            End Get
        End Property

        Public ReadOnly Property IsFloat() As Boolean
            Get
                Return TypeValue() = CInt(IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_F32)
            End Get
        End Property

        ''' <summary>
        ''' The TE_PARA_TYPE value named in the table (Un_Def when the name is unknown).
        ''' </summary>
        Public Function TypeValue() As Integer
            Try
                Return CInt([Enum].Parse(GetType(IL5A_Host.TE_PARA_TYPE), TypeName, True))
            Catch ex As Exception
                Return CInt(IL5A_Host.TE_PARA_TYPE.Un_Def)
            End Try
        End Function

        ''' <summary>
        ''' The initial value as the program shows it: numbers with DP decimals, text as written.
        ''' </summary>
        Public Function InitialData() As String
            If IsString Then
                Return Init
            End If
            Dim value As Double
            If Double.TryParse(Init, NumberStyles.Float, CultureInfo.InvariantCulture, value) Then
                Return value.ToString("F" & DP.ToString(), CultureInfo.InvariantCulture)
            End If
            Return Init
        End Function
    End Class

    Public Versions As New List(Of VersionLine)
    Public Rows As New List(Of Row)
    ''' <summary>
    ''' MENU,menu key,key|key|... : the keys each screen lists, in the order of the table.
    ''' </summary>
    Public Menus As New Dictionary(Of String, String())

    ''' <summary>
    ''' The table beside this assembly; an absent file gives an empty table.
    ''' </summary>
    Public Shared Function LoadBesideAssembly() As ParameterTable
        Dim folder As String = Path.GetDirectoryName(GetType(ParameterTable).Assembly.Location)
        Dim table As New ParameterTable()
        Dim file As String = Path.Combine(folder, FILE_NAME)
        If System.IO.File.Exists(file) Then
            table.Load(file)
        End If
        Return table
    End Function

    Public Sub Load(ByVal path As String)
        Dim header As Boolean = False
        For Each line As String In File.ReadAllLines(path, System.Text.Encoding.UTF8)
            Dim text As String = line.Trim()
            If text.Length = 0 OrElse text.StartsWith("#") Then Continue For
            Dim f() As String = text.Split(","c)
            If f(0) = "VERSION" Then
                Dim v As New VersionLine()
                v.TypeName = Field(f, 1)
                v.ParaVer = Field(f, 2)
                v.IdWord = Field(f, 3)
                Try
                    v.DLLType = CInt([Enum].Parse(GetType(IL5A_Host.DLLType), v.TypeName, True))
                Catch ex As Exception
                    Continue For
                End Try
                Versions.Add(v)
            ElseIf f(0) = "MENU" Then
                Menus(Field(f, 1)) = Field(f, 2).Split("|"c)
            ElseIf f(0) = "Key" Then
                header = True
            ElseIf header AndAlso f.Length >= 9 Then
                Dim r As New Row()
                r.Key = f(0)
                r.PNo = CInt(f(1))
                r.DReg = CInt(f(2))
                r.Size = CInt(f(3))
                r.TypeName = f(4)
                r.DP = ToInt(Field(f, 5))
                r.Lower = ToDouble(Field(f, 6))
                r.Upper = ToDouble(Field(f, 7))
                r.Init = Field(f, 8)
                r.Unit = Field(f, 9)
                r.Level = ToInt(Field(f, 10))
                For Each item As String In Field(f, 11).Split("|"c)
                    Dim colon As Integer = item.IndexOf(":"c)
                    If colon > 0 Then
                        r.SelectionValues.Add(ToInt(item.Substring(0, colon)))
                        r.SelectionNames.Add(item.Substring(colon + 1))
                    End If
                Next
                Rows.Add(r)
            End If
        Next
    End Sub

    Public Function FindByNo(ByVal pno As Integer) As Row
        For Each r As Row In Rows
            If r.PNo = pno Then Return r
        Next
        Return Nothing
    End Function

    Public Function FindByKey(ByVal key As String) As Row
        If IsNothing(key) Then Return Nothing
        For Each r As Row In Rows
            If r.Key.Equals(key.Trim(), StringComparison.OrdinalIgnoreCase) Then Return r
        Next
        Return Nothing
    End Function

    Public Function FindBySign(ByVal sign As String) As Row
        If IsNothing(sign) Then Return Nothing
        For Each r As Row In Rows
            If r.Sign.Equals(sign.Trim(), StringComparison.OrdinalIgnoreCase) Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The row whose registers (DReg .. DReg+Size-1) hold the D register.
    ''' </summary>
    Public Function FindByDReg(ByVal dreg As Integer) As Row
        For Each r As Row In Rows
            If dreg >= r.DReg AndAlso dreg < r.DReg + Math.Max(r.Size, 1) Then Return r
        Next
        Return Nothing
    End Function

    Private Shared Function Field(ByVal f() As String, ByVal index As Integer) As String
        If index < f.Length Then
            Return f(index).Trim()
        End If
        Return String.Empty
    End Function

    Friend Shared Function ToInt(ByVal text As String) As Integer
        Dim value As Integer = 0
        Integer.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, value)
        Return value
    End Function

    Friend Shared Function ToDouble(ByVal text As String) As Double
        Dim value As Double = 0
        Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, value)
        Return value
    End Function

End Class
