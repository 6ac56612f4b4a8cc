' Stand-in for the outside assembly DRADEVIO.bt.psa.v4.DataConvertV34 (an older converter of the same product line).
' It holds only the members that this library calls; each builds the target object from the source by property name.

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V20toV34
    Public Class CConvertDevice
        Public Shared Function DeviceToV34(ByVal _Device As Global.DRADEVIO.bt.psa.v2.DataObject.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)
        End Function

        Public Shared Function DataDataToV34(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V23toV34
    Public Class CConvertDevice
        Public Shared Function DeviceToV34(ByVal _Device As Global.DRADEVIO.bt.psa.v2.DataObjectV23.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)
        End Function

        Public Shared Function DataDataToV34(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V30toV34
    Public Class CConvertDevice
        Public Shared Function DeviceToV34(ByVal _Device As Global.DRADEVIO.bt.psa.v3.DataObjectV30.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)
        End Function

        Public Shared Function DataDataToV34(ByVal source As Global.DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V31toV34
    Public Class CConvertDevice
        Public Shared Function DeviceToV34(ByVal _Device As Global.DRADEVIO.bt.psa.v3.DataObjectV31.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)
        End Function

        Public Shared Function DataDataToV34(ByVal source As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V322toV34
    Public Class CConvertDevice
        Public Shared Function DeviceToV34(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV322.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)
        End Function

        Public Shared Function DataDataToV34(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V32toV34
    Public Class CConvertDevice
        Public Shared Function DeviceToV34(ByVal _Device As Global.DRADEVIO.bt.psa.v3.DataObjectV32.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)
        End Function

        Public Shared Function DataDataToV34(ByVal source As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV20
    Public Class CConvertDevice
        Public Shared Function DeviceToV20(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice) As Global.DRADEVIO.bt.psa.v2.DataObject.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.CDevice)), Global.DRADEVIO.bt.psa.v2.DataObject.CDevice)
        End Function

        Public Shared Function DataDataToV20(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV23
    Public Class CConvertDevice
        Public Shared Function DeviceToV23(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.CDevice)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.CDevice)
        End Function

        Public Shared Function DataDataToV23(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV30
    Public Class CConvertDevice
        Public Shared Function DeviceToV30(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice) As Global.DRADEVIO.bt.psa.v3.DataObjectV30.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v3.DataObjectV30.CDevice)), Global.DRADEVIO.bt.psa.v3.DataObjectV30.CDevice)
        End Function

        Public Shared Function DataDataToV30(ByVal _DeviceData As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(_DeviceData, Nothing, GetType(Global.DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV31
    Public Class CConvertDevice
        Public Shared Function DeviceToV31(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice) As Global.DRADEVIO.bt.psa.v3.DataObjectV31.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v3.DataObjectV31.CDevice)), Global.DRADEVIO.bt.psa.v3.DataObjectV31.CDevice)
        End Function

        Public Shared Function DataDataToV31(ByVal _DeviceData As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(_DeviceData, Nothing, GetType(Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV32
    Public Class CConvertDevice
        Public Shared Function DeviceToV32(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v3.DataObjectV32.CDevice)), Global.DRADEVIO.bt.psa.v3.DataObjectV32.CDevice)
        End Function

        Public Shared Function DataDataToV32(ByVal _DeviceData As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(_DeviceData, Nothing, GetType(Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV322
    Public Class CConvertDevice
        Public Shared Function DeviceToV322(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV322.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV322.CDevice)
        End Function

        Public Shared Function DataDataToV322(ByVal _DeviceData As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(_DeviceData, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV40
    Public Class CConvertDevice
        Public Shared Function DeviceToV40(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV40.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV40.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV40.CDevice)
        End Function

        Public Shared Function DataDataToV40(ByVal _DeviceData As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(_DeviceData, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V40toV34
    Public Class CConvertDevice
        Public Shared Function DeviceToV34(ByVal _Device As Global.DRADEVIO.bt.psa.v4.DataObjectV40.CDevice) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Return CType(Global.Stubs.CMapByName.Fill(_Device, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.CDevice)
        End Function

        Public Shared Function DataDataToV34(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData)
        End Function
    End Class
End Namespace
