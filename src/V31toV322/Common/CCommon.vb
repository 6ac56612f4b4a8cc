' Holds shared helpers for the V31-to-V322 conversion: mapping the edit-state enum member by
' member between the two versions, and turning a setting string into a Boolean with empty input
' treated as false.
Imports System
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common

Namespace V31toV322.Common
    Public Class CCommon
        ''' <summary>
        ''' Each V31 EEditFlag member is matched to the V322 member of the same name. A value not
        ''' listed in the Select Case leaves ret at its default value of zero.
        ''' </summary>
        Public Shared Function GetEditFlag(objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag
            Dim ret As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag

            Select Case objEditFlag
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.WRITE
                    ret = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.WRITE
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DONE
                    ret = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.DONE
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDITTING
                    ret = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EDITTING
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.GET_FROM_DEVICE
                    ret = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.GET_FROM_DEVICE
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.REGIST
                    ret = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.REGIST
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.SET_TO_DEVICE
                    ret = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.SET_TO_DEVICE
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.UNDEFINED
                    ret = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.UNDEFINED
            End Select


            Return ret
        End Function

        ''' <summary>
        ''' An empty string returns False, and so does Nothing, because VB compares Nothing equal to
        ''' "". Anything else goes through CBool: "True" or "false" in any case converts, a numeric
        ''' string such as "0" gives False and "2" gives True, and other text throws
        ''' InvalidCastException.
        ''' </summary>
        Public Shared Function ChengeBoolean(strParam As String) As Boolean
            Dim ret As Boolean
            If strParam = "" Then
                ret = False
            Else
                ret = CBool(strParam)
            End If
            Return ret
        End Function
    End Class
End Namespace
