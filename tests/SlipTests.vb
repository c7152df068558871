Imports System.Reflection
Imports System.Windows.Forms
Imports jp.co.welbetor.Is.LL50A.L5A_MNG

''' <summary>
''' Plain slips that gave a wrong result: the parameter level kept at start, and a string parameter
''' that ends a received list.
''' </summary>
Public Class SlipTests

    <Fact>
    Public Sub StartKeepsTheSavedParameterLevel()
        Dim f As New MDIParent()
        Try
            ' No start guide dialog: Shown then passes the level check only.
            f.L5AProperty.VisibleGuide = False
            f.L5AProperty.LEVL_PARAMETER = 3
            f.Show()
            Application.DoEvents()
            Assert.Equal(3, f.L5AProperty.LEVL_PARAMETER)
        Finally
            ' Load started a Communication whose timer outlives the form; it would tick into other tests.
            Dim comm As Object = GetType(MDIParent).GetField("_Comm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
            DirectCast(GetType(Communication).GetField("_BufTimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(comm), Timer).Stop()
            f.Dispose()
        End Try
    End Sub

    Private Shared Function Comm(ByVal keyName As String, ByVal dataType As IL5A_Host.TE_PARA_TYPE) As IL5A_Host.CommList
        Dim item As New IL5A_Host.CommList()
        item.KeyName = keyName
        item.DataType = dataType
        Return item
    End Function

    <Fact>
    Public Sub StringParameterThatEndsTheListIsDecoded()
        Dim f As New MDIParent()
        Try
            Dim list() As IL5A_Host.CommList = {Comm("PNO_N", IL5A_Host.TE_PARA_TYPE.TE_PARA_DEC0), Comm("PNO_S", IL5A_Host.TE_PARA_TYPE.TE_PARA_STR), Comm("PNO_S", IL5A_Host.TE_PARA_TYPE.TE_PARA_STR)}
            Call New CommUtil(f).ExchangeRecvData(list, New Byte() {0, 7, &H41, &H42, &H43, &H44})
            Assert.Equal(7, list(0).nData)
            Assert.Equal("ABCD", list(1).Data)
            Assert.Equal("ABCD", list(2).Data)
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
