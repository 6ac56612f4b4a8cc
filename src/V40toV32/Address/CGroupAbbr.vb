Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV32.Common

Namespace V40toV32.Address
    Public Class CGroupAbbr

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.0)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Collectionクラス -> Collectionクラスへ変換
        '*************************************************************************
        Public Shared Function Convert(ByVal sourceList As V4.DataObjectV40.Device.Address.CGroupAbbrCollection _
                                                                            ) As V3.DataObjectV32.Device.Address.CGroupAbbrCollection
            Dim destList As New V3.DataObjectV32.Device.Address.CGroupAbbrCollection
            Dim source As V4.DataObjectV40.Device.Address.CGroupAbbr

            For Each source In sourceList
                destList.Add(Convert(source))
            Next

            Return destList
        End Function

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.0)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Unity(PSA3Ver4.0) -> Unity(PSA3Ver3.2)へ変換
        '*************************************************************************
        Public Shared Function Convert(ByVal source As V4.DataObjectV40.Device.Address.CGroupAbbr _
                                                                                        ) As V3.DataObjectV32.Device.Address.CGroupAbbr
            Dim dest As New V3.DataObjectV32.Device.Address.CGroupAbbr
            Dim abbrNo As String

            dest.SetDefault(True)

            dest.GroupAbbrNo = source.GroupAbbrNo
            dest.Name = source.Name
            dest.SendGroup = source.SendGroup

            ' A new CAbbrNoList replaces whatever SetDefault left there, and the strings are added
            ' one by one. As a result, dest never shares the source's list object, and a later Add
            ' or Remove on one list does not reach the other.
            dest.AbbrNoList = New V3.DataObjectV32.Device.Address.Parameter.CAbbrNoList
            For Each abbrNo In source.AbbrNoList
                dest.AbbrNoList.Add(abbrNo)
            Next

            '---- 対象機種名（内部処理用）
            dest.Model = source.Model

            ' ReferLicence itself is not assigned, so these writes need dest.ReferLicence to
            ' already hold an object. Only its three members are copied, and the source's
            ' ReferLicence object is never shared with dest.
            dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence


            dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function

    End Class
End Namespace
