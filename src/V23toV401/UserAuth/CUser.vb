' Converts user information from V2.3 to the V4.0.1 object model rather than V4.0. It handles
' collections, single users, per-user authentication settings and the type and size counters. Each
' method calls the V23toV30 CUser converter and then the V30toV401 CUser converter on its output,
' returning the final result. Only the last step ever sees the caller's destination.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter

Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter

Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter


Namespace V23toV401.UserAuth
''' <summary>
''' Declares no fields, so each shared method is independent of the others.
''' </summary>
Public Class CUser
    ''' <summary>
    ''' Builds the V4.0.1 collection from the complete V3.0 intermediate collection produced by the
    ''' previous line.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection
        Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection(sourceList)
        Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CUser.CreateCollection(valueV30)
        Return valueResult
    End Function

    ''' <summary>
    ''' The count returned is the one reported by the V30toV401 move, which alone receives destList
    ''' and intStartIndex.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
        ' Even for a move, the source is first turned into a new V3.0 collection with
        ' CreateCollection. This method does not call a V2.3-to-V3.0 move.
        Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection(sourceList)
        Dim valueResult As Integer = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CUser.MoveCollection(valueV30, destList, intStartIndex)
        Return valueResult
    End Function

    ''' <summary>
    ''' Here dest is ByVal, unlike the parameter methods below, so this call never replaces the
    ''' caller's own variable and the returned user information is the result to use.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo
        Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertItem(source, Nothing)
        Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CUser.ConvertItem(valueV30, dest)
        Return valueResult
    End Function

    ''' <summary>
    ''' Per-user authentication settings pass Nothing to the V3.0 step and dest to the V4.0.1 step.
    ''' </summary>
    Public Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting
        Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing)
        Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CUser.ConvertAuthUserSetting(valueV30, dest)
        Return valueResult
    End Function

    ''' <summary>
    ''' Type counters are converted through the CUser converters, not the CTrack ones used for track
    ''' data, even though the source type is the same.
    ''' </summary>
    Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
        Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertTypeCounter(source, Nothing)
        Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CUser.ConvertTypeCounter(valueV30, dest)
        Return valueResult
    End Function

    ''' <summary>大中小カウンタ情報を変換します。</summary>
    ''' <param name="source">変換元の大中小カウンタ情報</param>
    ''' <param name="dest">変換先の大中小カウンタ情報</param>
    ''' <returns>変換された大中小カウンタ情報</returns>
    Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
        ' Both locals are declared without initializers and are assigned before use in the next
        ' two lines.
        Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
        Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
        ' With Nothing as the destination, the V3.0 counter is whatever this converter returns.
        valueV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertSizeCounter(source, Nothing)
        ' The V3.0 counter must exist before this call, which is why the two assignments keep this
        ' order.
        valueResult = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CUser.ConvertSizeCounter(valueV30, dest)
        Return valueResult
    End Function
End Class
End Namespace
