' Builds a new V4.0 short-dial list with one entry per V4.01 entry. Each entry gets its defaults,
' then its same-named properties by reflection, then an edit flag mapped by CCommon.GetEditFlag.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV40.Common

Namespace V401toV40.Address
    Public Class CAbbr

        ''' <summary>
        ''' V4.01の短縮ダイヤル一覧をV4.0の一覧に変換する。順序はそのまま。
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection

            For Each source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr In sourceList
                Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr()

                ' Defaults first, so members the transfer does not fill keep their default.
                dest.SetDefault(True)

                ''プロパティ名の同じ物については自動変換
                CTransferByReflection.Transfer(source, CObj(dest))

                ' EditFlag is set after the reflection transfer, so the GetEditFlag result
                ' replaces any value the transfer wrote to that property.
                dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

                destList.Add(dest)
            Next

            Return destList
        End Function

    End Class
End Namespace
