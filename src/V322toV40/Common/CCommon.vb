' Maps the V322 edit-flag enum to the V40 enum member of the same name, with one Case for each
' listed member.
Imports DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V40toV322
Namespace V322toV40.Common

    Public Class CCommon


        ''' <summary>
        ''' Enum定義クラス(EditFlag)
        ''' </summary>
        ''' <param name="objEditFlag">EditFlag </param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV322.Device.Common.CEnumDefine.EEditFlag) As DataObjectV40.Device.Common.CEnumDefine.EEditFlag
            ' Each value is matched by member name rather than by numeric cast, so the mapping
            ' holds even if the two enums number their members differently. A value that matches
            ' no Case, such as a combined or out-of-range value, falls through End Select. The
            ' function then returns the default of the V40 enum, which is its zero value.
            Select Case objEditFlag
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.All
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.All

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.[Terminal]
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.[Terminal]

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Resource
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Resource

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Security
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Security

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Connection
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Connection

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Freetext
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Freetext

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Operation
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Operation

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.New_
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.New_

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Modify
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Modify

                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Delete
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete

                ' None is mapped explicitly like every other member, so it does not rely on the
                ' zero-value fallthrough.
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.None
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.None
            End Select
        End Function

    End Class

End Namespace
