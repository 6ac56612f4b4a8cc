' Converts V4.0 program-key entries, singly or as a collection, into new V3.2 objects. The
' collection overload runs the item overload on each entry in order. The item overload defaults a
' new V3.2 object and copies same-named properties by reflection. It then sets the edit flag from
' CCommon.GetEditFlag.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV32.Common

Namespace V40toV32.Address
    Public Class CProgramKey

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.0)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Collectionクラス -> Collectionクラスへ変換
        '*************************************************************************
        Public Shared Function Convert(ByVal sourceList As V4.DataObjectV40.Device.Address.CProgramKeyCollection _
                                                                            ) As V3.DataObjectV32.Device.Address.CProgramKeyCollection
            Dim destList As New V3.DataObjectV32.Device.Address.CProgramKeyCollection
            Dim source As V4.DataObjectV40.Device.Address.CProgramKey

            For Each source In sourceList
                destList.Add(Convert(source))
            Next

            Return destList
        End Function

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.0)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Unity(PSA3Ver4.0) -> Unity(PSA3Ver3.2)へ変換
        '*************************************************************************
        Public Shared Function Convert(ByVal source As V4.DataObjectV40.Device.Address.CProgramKey _
                                                                                        ) As V3.DataObjectV32.Device.Address.CProgramKey
            Dim destObject As Object
            Dim dest As New V3.DataObjectV32.Device.Address.CProgramKey

            dest.SetDefault(True)
            ' dest and destObject refer to the same instance, so property writes made by Transfer
            ' through destObject are seen on dest.
            destObject = dest
            CTransferByReflection.Transfer(source, destObject)
            ' EditFlag is set after Transfer, so this mapped value replaces any EditFlag the
            ' transfer copied.
            dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function

    End Class
End Namespace
