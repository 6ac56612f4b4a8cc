' Converts V30 track data to V23: whole collections, single track entries, track settings, and
' type and size counters. Every method forwards its arguments unchanged to the same-named CTrack
' converter in the v3 DataConvertV30 V30toV23 UserAuth namespace and returns that converter's
' result. The conversion rules, item counts and treatment of a Nothing target therefore live
' there. The class keeps no state, so calls need no particular order.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30

Namespace V30toV23.UserAuth
Public Class CTrack

    ''' <summary>
    ''' Track情報リストをコレクション型で返却する
    ''' </summary>
    ''' <param name="sourceList">コレクション型情報</param>
    ''' <returns>コレクション型情報</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
        ' Returns a new V23 collection, and the caller supplies no target list.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CTrack.CreateCollection(sourceList)
    End Function

    ''' <summary>
    ''' Track情報をコレクション型へ移行する
    ''' </summary>
    ''' <param name="sourceList">移行するコレクション型情報</param>
    ''' <param name="destList">移行先のコレクション型情報</param>
    ''' <param name="intStartIndex">移行先コレクション型の書き込み開始インデックス</param>
    ''' <returns>移行した件数</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, ByRef destList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
        ' destList and intStartIndex pass through untouched, and the count of moved entries
        ' returned is the v3 converter's.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CTrack.MoveCollection(sourceList, destList, intStartIndex)
    End Function

    ''' <summary>
    ''' Track情報を変換
    ''' </summary>
    ''' <param name="source">TV30 Track情報</param>
    ''' <param name="dest">V23 Deviceオブジェクト</param>
    ''' <returns>V23 Deviceオブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo, ByVal dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo
        ' Unlike the other single-object methods, dest is ByVal here, so a replacement object made
        ' by the v3 converter never reaches the caller's variable; the result has to be read from
        ' the return value.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertItem(source, dest)
    End Function

    ''' <summary>
    ''' Track設定情報を変換
    ''' </summary>
    ''' <param name="source">V30 Track設定情報オブジェクト</param>
    ''' <param name="dest">V23 Track設定情報オブジェクト</param>
    ''' <returns>V23 Track設定情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting
        ' dest passes on as received, so the v3 converter decides whether a Nothing setting object
        ' gets replaced.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertTrackSetting(source, dest)
    End Function

    ''' <summary>
    ''' TypeCounter情報を変換
    ''' </summary>
    ''' <param name="source">V30 TypeCounter情報オブジェクト</param>
    ''' <param name="dest">V23 TypeCounter情報オブジェクト</param>
    ''' <returns>V23 TypeCounter情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
        ' Counters converted here go through the track converter, not the user converter, even
        ' though the V30 and V23 counter types are the same ones CUser takes.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertTypeCounter(source, dest)
    End Function

    ''' <summary>
    ''' SizeCounter情報を変換
    ''' </summary>
    ''' <param name="source">V30 SizeCounter情報オブジェクト</param>
    ''' <param name="dest">V23 SizeCounter情報オブジェクト</param>
    ''' <returns>V23 SizeCounter情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
        ' Size counters take the same pass-through route, and the object returned is the v3
        ' converter's result.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertSizeCounter(source, dest)
    End Function

End Class
End Namespace
