' Converts program-key entries from the V34 data objects to V40 ones. The list Convert keeps every
' entry in order and hands each to the single-entry Convert. That method resets a new V40 object
' with SetDefault(True), fills it through CTransferByReflection.Transfer, and then maps the edit
' flag through GetEditFlag.
Namespace V34toV40.Address

    ''' <summary>
    ''' プログラムキー
    ''' </summary>
    Public Class CProgramKey

        ''' <summary>
        ''' 全件変換
        ''' </summary>
        ''' <param name="sourceList">変換元</param>
        Public Shared Function Convert(ByVal sourceList As DataObjectV34.Device.Address.CProgramKeyCollection) As DataObjectV40.Device.Address.CProgramKeyCollection

            Dim destList As New DataObjectV40.Device.Address.CProgramKeyCollection

            For Each item As DataObjectV34.Device.Address.CProgramKey In sourceList
                destList.Add(Convert(item))
            Next

            Return destList

        End Function

        ''' <summary>
        ''' 変換
        ''' </summary>
        ''' <param name="source">変換元</param>
        Public Shared Function Convert(ByVal source As DataObjectV34.Device.Address.CProgramKey) As DataObjectV40.Device.Address.CProgramKey

            Dim objDest As Object
            Dim dest As New DataObjectV40.Device.Address.CProgramKey

            '------------------------------------------------------------------------------
            '   デフォルト値を設定
            '------------------------------------------------------------------------------
            dest.SetDefault(True)

            '------------------------------------------------------------------------------
            '   デフォルト値で設定さるため値は判定をする
            '   判定値以外はコンバートしない
            '------------------------------------------------------------------------------
            objDest = dest
            ' objDest refers to the same instance as dest, so whatever Transfer sets on that
            ' instance is seen through dest. The edit flag is assigned after this call, so the
            ' GetEditFlag mapping replaces any flag the transfer wrote.
            CTransferByReflection.Transfer(source, objDest)

            '------------------------------------------------------------------------------
            '   編集フラグの設定
            '------------------------------------------------------------------------------
            dest.EditFlag = UnityToUnity.V34toV40.Common.CCommon.GetEditFlag(source.EditFlag)

            Return dest

        End Function

    End Class

End Namespace
