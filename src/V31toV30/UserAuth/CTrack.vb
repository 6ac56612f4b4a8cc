' Converts V31 tracking data (collections, single items, and their setting and counter
' sub-objects) to V30 form. Each shared method forwards its arguments unchanged to the method of
' the same name in V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CTrack. No state is kept
' between calls, so the methods can be called in any order. Filtering, slot selection and field
' mapping all happen in that delegated class, not here.
Imports VIN30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports VIN31 = DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V31toV30.UserAuth

    '****************************************************************************
    '*  Class Name  :CTrack 
    '*  Description :集計機能(機器管理)変換クラス
    '****************************************************************************
    Public Class CTrack

#Region " フレームワーク変換関数群 "

        '****************************************************************************
        '* Method      :CreateCollection						  
        '* Description :コレクションの変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function CreateCollection( _
            ByVal sourceList As VIN31.Device.UserAuth.CTrackInfoCollection _
        ) As VIN30.Device.UserAuth.CTrackInfoCollection

            ' Returns the delegate's collection as is. This wrapper neither filters the items nor
            ' counts them, so any difference between source and result sizes comes from the
            ' delegate.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CTrack.CreateCollection(sourceList)

        End Function

        '****************************************************************************
        '* Method      :MoveCollection							  
        '* Description :コレクションの変換・格納
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '*             :ARG3 - 変更開始位置
        '* Return      :終端の次オブジェクトのインデックス
        '****************************************************************************
        Public Shared Function MoveCollection( _
            ByVal sourceList As VIN31.Device.UserAuth.CTrackInfoCollection, _
            ByRef destList As VIN30.Device.UserAuth.CTrackInfoCollection, _
            ByVal intStartIndex As Integer _
        ) As Integer

            ' destList is ByRef and passed straight through, and intStartIndex is not
            ' range-checked here. The integer result is returned unmodified. Code that chains
            ' several moves should take the next start position from this value, as the delegate
            ' defines it, rather than computing it itself.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CTrack.MoveCollection(sourceList, destList, intStartIndex)

        End Function

        '****************************************************************************
        '* Method      :ConvertItem							  
        '* Description :アイテムの変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertItem( _
            ByVal source As VIN31.Device.UserAuth.CTrackInfo, _
            ByVal dest As VIN30.Device.UserAuth.CTrackInfo _
        ) As VIN30.Device.UserAuth.CTrackInfo

            ' Unlike the other converters in this class, dest is taken ByVal here. If the delegate
            ' ends up with a new object, the caller's variable still holds its old reference
            ' (possibly Nothing), so the return value is the one to use.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CTrack.ConvertItem(source, dest)

        End Function

        '****************************************************************************
        '* Method      :ConvertTrackSetting					  
        '* Description :インナークラス変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertTrackSetting( _
            ByVal source As VIN31.Device.UserAuth.Parameter.CTrackSetting, _
            ByRef dest As VIN30.Device.UserAuth.Parameter.CTrackSetting _
        ) As VIN30.Device.UserAuth.Parameter.CTrackSetting

            ' This wrapper never assigns dest itself. Treat the returned object as the converted
            ' setting, whether or not the caller's variable was changed.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CTrack.ConvertTrackSetting(source, dest)

        End Function

        '****************************************************************************
        '* Method      :ConvertTypeCounter					  
        '* Description :インナークラス変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertTypeCounter( _
            ByVal source As VIN31.Device.UserAuth.Parameter.CTypeCounter, _
            ByRef dest As VIN30.Device.UserAuth.Parameter.CTypeCounter _
        ) As VIN30.Device.UserAuth.Parameter.CTypeCounter

            ' Same pass-through pattern as ConvertTrackSetting: the type counter is converted
            ' entirely by the delegate, and its return value is the result.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CTrack.ConvertTypeCounter(source, dest)

        End Function

        '****************************************************************************
        '* Method      :ConvertSizeCounter					  
        '* Description :インナークラス変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertSizeCounter( _
            ByVal source As VIN31.Device.UserAuth.Parameter.CSizeCounter, _
            ByRef dest As VIN30.Device.UserAuth.Parameter.CSizeCounter _
        ) As VIN30.Device.UserAuth.Parameter.CSizeCounter

            ' Same pass-through pattern for the size counter. No default is applied here when
            ' source or dest is Nothing.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CTrack.ConvertSizeCounter(source, dest)

        End Function

#End Region

    End Class

End Namespace
