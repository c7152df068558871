' Keeps a table of named parameter entries for one group number and answers whether that group's
' PMD entry should be written and what it holds. The constructor fills a Hashtable with the select
' entry, the PMD entry, and eleven A and eleven B entries, all keyed by names built from
' templates. SetValue copies values into the entry that matches a key. Passing the select key to
' the default property picks the PMD entry for the PMD_* properties and restarts the A/B walk that
' GetValue performs.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' PYSのチェックを行う(Download時にPMDのPYSを書き換えるか)
''' </summary>
Public Class PYS_Check
    ''' <summary>
    ''' In each template, lowercase n becomes the group number and lowercase m the index. Replace is
    ''' case-sensitive, so the capital N in PNO is untouched.
    ''' </summary>
    Private Const PYS_SEL As String = "PNO_PYSn_SEL"
    Private Const A_PYS As String = "PNO_Am_PYSn"
    Private Const B_PYS As String = "PNO_Bm_PYSn"
    Private Const PMD_PYS As String = "PNO_PMD_PYSn"
    Public Sub New(ByVal Group As Integer)
        Dim i As Integer = 0
        _group = Group
        _pysHash = New Hashtable()
        Dim Pyssel As New CheckParameter()
        Pyssel.KeyName = PYS_SEL.Replace("n", Group.ToString())
        _pys_sel_keyname = Pyssel.KeyName
        _pysHash.Add(Pyssel.KeyName, Pyssel)
        Dim PmdPys As New CheckParameter()
        PmdPys.KeyName = PMD_PYS.Replace("n", Group.ToString())
        _pmd_pys_keyname = PmdPys.KeyName
        _pysHash.Add(PmdPys.KeyName, PmdPys)
        Dim kp As CheckParameter
        ' Builds 22 keys; for Group 2 and i = 11 the A key is PNO_A11_PYS2. All 24 names differ,
        ' so Hashtable.Add never meets a duplicate.
        For i = 1 To 11
            kp = New CheckParameter()
            kp.KeyName = A_PYS.Replace("n", Group.ToString()).Replace("m", i.ToString())
            _pysHash.Add(kp.KeyName, kp)
            kp = New CheckParameter()
            kp.KeyName = B_PYS.Replace("n", Group.ToString()).Replace("m", i.ToString())
            _pysHash.Add(kp.KeyName, kp)
        Next

        _pmdParameter = Nothing
        _index = 0
    End Sub

    ''' <summary>
    ''' 書き込みを行うパラメータかどうか調べる
    ''' </summary>
    ''' <param name="KeyName">キー名</param>
    ''' <value></value>
    ''' <remarks></remarks>
    Default Public ReadOnly Property CanWritePMD_PYS(ByVal KeyName As String) As Boolean
        Get
            ' Returns True only for this group's select key. In that case it also points the
            ' current entry at the PMD entry and resets the index, so the next GetValue(True)
            ' reads A1.
            Dim result As Boolean = KeyName.Equals(_pys_sel_keyname)
            If result = True Then
                _pmdParameter = DirectCast(_pysHash(_pmd_pys_keyname), CheckParameter)
                _index = 0
            End If
            Return result
        End Get
    End Property

    Private _pysHash As Hashtable
    Private _pys_sel_keyname As String
    Private _pmd_pys_keyname As String

    Private _pmdParameter As CheckParameter


    Private _index As Integer = 0


    Private _group As Integer

    ''' <summary>
    ''' PMDのキー名を返す
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property PMD_KeyName() As String
        Get
            ' Needs the PMD entry selected first, through the default property or PMD_IsSkip,
            ' because the current entry starts as Nothing.
            Return _pmdParameter.KeyName
        End Get
    End Property

    ''' <summary>
    ''' PMDのparanoを返す
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property PMD_No() As Integer
        Get
            Return _pmdParameter.ParamNo
        End Get
    End Property


    ''' <summary>
    ''' PMDの値を返す
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property PMD_Value() As String
        Get
            Return _pmdParameter.Value
        End Get
    End Property

    ''' <summary>
    ''' PMDのTYPEを返す
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property PMD_TYPE() As IL5A_Host.TE_PARA_TYPE
        Get
            Return _pmdParameter.Para_Type
        End Get
    End Property

    ''' <summary>
    ''' PMDのDP数を返す
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property PMD_DP() As Integer
        Get
            Return _pmdParameter.DP
        End Get
    End Property

    ''' <summary>
    ''' PMDがSKIPかを返す
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property PMD_IsSkip() As Boolean
        Get
            ' Unlike the other PMD_* properties, this one selects the PMD entry itself when none
            ' is chosen yet, so it can be read before the default property.
            If IsNothing(_pmdParameter) Then
                _pmdParameter = DirectCast(_pysHash(_pmd_pys_keyname), CheckParameter)
                _index = 0
            End If
            Return _pmdParameter.IsSkip
        End Get
    End Property

    ''' <summary>
    ''' PMDかどうか
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property IsPMD_PYS(ByVal KeyName As String) As Boolean
        Get
            Return KeyName.Equals(_pmd_pys_keyname)
        End Get
    End Property

    Public ReadOnly Property PYS_SEL_IsSkip() As Boolean
        Get
            ' True until SetValue stores a different flag for the select key, because every entry
            ' starts with IsSkip set.
            Dim KP As CheckParameter = DirectCast(_pysHash(_pys_sel_keyname), CheckParameter)
            Return KP.IsSkip
        End Get
    End Property

    ''' <summary>
    ''' 保存する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetValue(ByVal KeyName As String, ByVal ParamNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer, ByVal IsSkip As Boolean) As Boolean
        Dim result As Boolean = False
        ' Keys outside this group's table change nothing and return False.
        If _pysHash.Contains(KeyName) = True Then
            Dim KP As CheckParameter = DirectCast(_pysHash(KeyName), CheckParameter)
            KP.Value = Value
            KP.ParamNo = ParamNo
            KP.Para_Type = pType
            KP.DP = pDP
            KP.IsSkip = IsSkip
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Group_Aが実通信装置より小さいPYS_Aのパラメータが立っている事が求める
    ''' </summary>
    ''' <param name="typeA">検索タイプ　A(true)or B(false)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValue(ByVal typeA As Boolean) As CheckParameter
        Dim result As CheckParameter = Nothing
        ' Only the A call advances the index, so each step calls GetValue(True) and then
        ' GetValue(False). After a reset, True reads A1 and False then reads B1. A False call at
        ' index 0 looks up a B0 key that is not in the table and gets Nothing. At index 11, a True
        ' call moves to 12 and finds no A12; from then on the range check returns Nothing until
        ' the index is reset.
        If _index >= 0 And _index <= 11 Then
            Dim Key As String = String.Empty
            If typeA = True Then
                _index += 1
                Key = A_PYS.Replace("n", _group.ToString()).Replace("m", _index.ToString())
            Else
                Key = B_PYS.Replace("n", _group.ToString()).Replace("m", _index.ToString())
            End If
            result = _pysHash(Key)
        End If
        Return result
    End Function
End Class
