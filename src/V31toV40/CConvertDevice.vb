' Exposes two shared entry points for turning version 3.1 device data into the 4.0 form. Each one
' forwards its argument unchanged to the same-named method of CConvertDevice in the
' v4.DataConvertV40.UnityToUnity.V31toV40 namespace, so no conversion is done here.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.BackupV40

Namespace V31toV40

    ''' <summary>Device　のV3.1.XからV4.0.0への変換クラス</summary>
    ''' <remarks></remarks>
    Public Class CConvertDevice

        ''' <summary>バックアップファイル1個分（旧）を現行フォーマットに変換する</summary>
        ''' <param name="_Device">変換元（旧フォーマット）</param>
        ''' <returns>変換後（現行フォーマット）</returns>
        ''' <remarks></remarks>
        Public Shared Function DeviceToV40(ByVal _Device As v3.DataObjectV31.CDevice) _
        As DataObjectV40.CDevice

            ' Whatever the delegated method returns is passed straight back, and any exception it
            ' raises reaches the caller.
            Return v4.DataConvertV40.UnityToUnity.V31toV40.CConvertDevice.DeviceToV40(_Device)

        End Function

        ''' <summary>バックアップファイル1個分（Deviceバックアップ）を現行フォーマットに変換する</summary>
        ''' <param name="source">変換元（旧フォーマット）</param>
        ''' <returns>変換後（現行フォーマット）</returns>
        ''' <remarks></remarks>
        Public Shared Function DataDataToV40(ByVal source As v3.DataObjectV31.Device.CDeviceData) _
        As CDeviceData

            Return v4.DataConvertV40.UnityToUnity.V31toV40.CConvertDevice.DataDataToV40(source)

        End Function

    End Class

End Namespace
