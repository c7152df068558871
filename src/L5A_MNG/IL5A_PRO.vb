Namespace L5A_MNG

    ''' <summary>
    ''' Plug-in contract PRO. The host declares a field of this type but never creates or calls it;
    ''' only its PluginInformation is held by AboutBox.
    ''' </summary>
    Public Interface IL5A_PRO

#Region "Structure"
        ''' <summary>
        ''' プラグイン情報
        ''' </summary>
        Structure PluginInformation
            'プラグイン名
            Public Name As String
            'バージョン
            Public Version As Version
            '説明
            Public Description As String
        End Structure
#End Region

    End Interface

End Namespace
