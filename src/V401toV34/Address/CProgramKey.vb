' Converts program key entries from V401 to V34, with one output per input in source order. Each
' entry starts from defaults, takes same-named properties by reflection, and then gets its edit
' flag mapped through CCommon.GetEditFlag.
Option Strict On

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.Common

Namespace V401toV34.Address
    Public Class CProgramKey

        Public Shared Function Convert(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CProgramKeyCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CProgramKeyCollection
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CProgramKeyCollection

            For Each source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CProgramKey In sourceList
                destList.Add(Convert(source))
            Next

            Return destList
        End Function

        Public Shared Function Convert(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CProgramKey) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CProgramKey
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CProgramKey()

            ' Defaults come first, so anything reflection does not match keeps its default. The
            ' edit flag is set after the transfer so the mapped value wins.
            dest.SetDefault(True)

            ''プロパティ名の同じ物については自動変換
            CTransferByReflection.Transfer(source, CObj(dest))

            ''特殊な物についてはプログラムで設定

            dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function

    End Class
End Namespace
