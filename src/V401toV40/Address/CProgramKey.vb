Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV40.Common

Namespace V401toV40.Address
    ''' <summary>
    ''' Each key goes through SetDefault, reflective transfer and flag translation, in that order.
    ''' </summary>
    Public Class CProgramKey

        ''' <summary>
        ''' V4.01のプログラムキー一覧をV4.0の一覧に変換する。順序はそのまま。
        ''' </summary>
        Public Shared Function Convert(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CProgramKeyCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CProgramKeyCollection
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CProgramKeyCollection

            ' No entry is filtered, so the result has the same count and order as the input.
            For Each source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CProgramKey In sourceList
                Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CProgramKey()

                ' Must come before the copy, or the defaults would overwrite transferred values.
                dest.SetDefault(True)

                ''プロパティ名の同じ物については自動変換
                CTransferByReflection.Transfer(source, CObj(dest))

                ' Assigned after the transfer so the translated flag replaces any value the
                ' transfer copied under the same name.
                dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

                destList.Add(dest)
            Next

            ' An empty input list returns an empty collection.
            Return destList
        End Function

    End Class
End Namespace
