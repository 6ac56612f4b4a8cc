Option Strict On
Option Explicit On
Option Compare Binary
Imports System.Runtime.InteropServices.Marshal
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v2.DataObjectv23
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v2.DataObject.Device
Imports DRADEVIO.bt.psa.v2.DataConvertV23
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401

Namespace V20toV401.Common
    ''' <summary>
    ''' Holds shared helpers for converting version 2 data objects to version 4.01 ones; the member
    ''' shown translates edit flags between the two models.
    ''' </summary>
    Public Class CCommon

        ''' <summary>
        ''' Maps a version 2 edit flag to the version 4.01 member of the same name. It matches by
        ''' member, not by underlying number, so the two enums need not share numeric values. For
        ''' example, v2 eModify always returns v4.01 eModify.
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As v2.DataObject.Device.Common.CEnumDefine.EEditFlag) As DataObjectV401.Device.Common.CEnumDefine.EEditFlag
            ' The case labels bind to the version 2 enum through the imported CEnumDefine
            ' namespace, so each label has the parameter's own type under Option Strict.
            Select Case objEditFlag
                Case EEditFlag.eAdd
                    Return DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eAdd
                Case EEditFlag.eNone
                    Return DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eNone
                Case EEditFlag.eModify
                    Return DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eModify
                Case EEditFlag.eDelete
                    Return DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eDelete
                Case EEditFlag.eGroupDelete
                    Return DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eGroupDelete
                Case EEditFlag.eRegister
                    Return DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eRegister
                Case EEditFlag.eRename
                    Return DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eRename
            End Select
        End Function

    End Class
End Namespace
