' Stand-in of the controller: the parameter table (stubs/ParameterTable.csv) it is seeded from.

''' <summary>
''' The shared parameter table: VERSION lines and one row per key.
''' Comment lines start with '#'; blank lines are ignored.
''' </summary>
Public Class ParameterTable

    ''' <summary>
    ''' VERSION,DLLType name,PARA_VER,model ID word (hex, empty for the configuration table)
    ''' </summary>
    Public Class VersionLine
        Public Name As String
        Public ParaVer As String
        Public IdWord As Integer
    End Class

    ''' <summary>
    ''' Key,PNo,DReg,Size,Type,DP,Lower,Upper,Init,Unit,Level,Selections
    ''' </summary>
    Public Class ParameterLine
        Public Key As String
        Public PNo As Integer
        Public DReg As Integer
        Public Size As Integer
        Public Type As String
        Public Init As String
    End Class

    Public Versions As New List(Of VersionLine)
    Public Parameters As New List(Of ParameterLine)

    Public Sub Load(ByVal path As String)
        Dim header As Boolean = False
        For Each line As String In File.ReadAllLines(path, System.Text.Encoding.UTF8)
            Dim text As String = line.Trim()
            If text.Length = 0 OrElse text.StartsWith("#") Then Continue For
            Dim f() As String = text.Split(","c)
            If f(0) = "VERSION" Then
                Dim v As New VersionLine()
                v.Name = f(1)
                v.ParaVer = f(2)
                If f.Length > 3 AndAlso f(3).Length > 0 Then
                    v.IdWord = Convert.ToInt32(f(3), 16)
                End If
                Versions.Add(v)
            ElseIf f(0) = "Key" Then
                header = True
            ElseIf header Then
                Dim p As New ParameterLine()
                p.Key = f(0)
                p.PNo = CInt(f(1))
                p.DReg = CInt(f(2))
                p.Size = CInt(f(3))
                p.Type = f(4)
                p.Init = f(8)
                Parameters.Add(p)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The string types of TE_PARA_TYPE (all the same value) and the plain name.
    ''' </summary>
    Public Shared Function IsString(ByVal type As String) As Boolean
        Select Case type
            Case "TE_PARA_STR", "PARA_DATA_CHK_SUM", "String", "TPT_STRING_CHARACTER", "PARAM_FORMAT_ASCII", "string"
                Return True
        End Select
        Return False
    End Function

    Public Shared Function IsFloat(ByVal type As String) As Boolean
        Return type = "PARAM_FORMAT_F32" OrElse type = "float"
    End Function

End Class
