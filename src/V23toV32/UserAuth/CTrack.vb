' Converts track information from V23 to V32: collections, single entries, track settings and type
' and size counters. Every method routes its data through the same-named V23toV30 converter and
' then the V30toV32 converter, returning the second stage's result as is. No state is kept, so
' calls may come in any order.
Imports v23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports v32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports v30 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter

Namespace V23toV32.UserAuth
Public Class CTrack


#Region "コンバートVer2３→Ver３０"

    Public Overloads Shared Function CreateCollection( _
    ByVal sourceList As v23.CTrackInfoCollection) As v32.CTrackInfoCollection

        Return DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.CreateCollection( _
       DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection(sourceList))

    End Function

    Public Overloads Shared Function MoveCollection(ByVal sourceList As v23.CTrackInfoCollection, _
         ByRef destList As v32.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer

        ' The entire source list is turned into an intermediate collection before the move, so
        ' intStartIndex is counted against that collection, and entries before it are still
        ' converted.
        Return DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.MoveCollection( _
            DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection(sourceList), _
                destList, intStartIndex)
    End Function

    ''' <summary>
    ''' ユーザ情報
    ''' </summary>
    ''' <param name="source">変換元</param>
    ''' <param name="dest">変換先（最後の項目）</param>
    ''' <returns>コレクションの最終行</returns>
    ''' <remarks>30で終端から何行書き込んだかを返す</remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As v23.CTrackInfo, _
            ByVal dest As v32.CTrackInfo) As v32.CTrackInfo

        ' dest is ByVal here, unlike the other methods, so the caller sees the converted entry
        ' only through the return value.
        Return DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.ConvertItem( _
        DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertItem(source, Nothing), dest)

    End Function


    ''' <summary>
    ''' 認証設定（部課設定）
    ''' </summary>
    ''' <param name="source">変換元</param>
    ''' <param name="dest">変換先</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertTrackSetting(ByVal source As v23.Parameter.CTrackSetting, _
                 ByRef dest As v30.CTrackSetting) As v30.CTrackSetting
        ' Nothing makes the first stage create a new intermediate track setting; dest is passed on
        ' only to the V30toV32 step.
        Return DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.ConvertTrackSetting( _
                                          DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTrackSetting(source, Nothing), dest)
    End Function


#End Region

    Public Overloads Shared Function ConvertTypeCounter(ByVal source As v23.Parameter.CTypeCounter, _
        ByRef dest As v30.CTypeCounter) As v30.CTypeCounter

        ' Counters follow the same order: V23toV30 with no destination, then V30toV32 with the
        ' caller's dest.
        Return DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.ConvertTypeCounter( _
                   DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTypeCounter(source, Nothing), dest)

    End Function

    Public Overloads Shared Function ConvertSizeCounter(ByVal source As v23.Parameter.CSizeCounter, _
        ByRef dest As v30.CSizeCounter) As v30.CSizeCounter

        Return DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.ConvertSizeCounter( _
            DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertSizeCounter(source, Nothing), dest)

    End Function
End Class
End Namespace
