' Converts V31 user data (user collections, single user items, and their auth-user setting and
' counter sub-objects) to V30 form. Each shared method forwards its arguments unchanged to the
' method of the same name in V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CUser. The class
' keeps no state, so calls are independent of one another. Which items survive and how fields are
' mapped is decided in that delegated class.
Imports VIN30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports VIN31 = DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V31toV30.UserAuth

    '****************************************************************************
    '*  Class Name  :CUser 
    '*  Description :集計機能(機器管理)変換クラス
    '****************************************************************************
    Public Class CUser

#Region " フレームワーク変換関数群 "

        '****************************************************************************
        '* Method      :CreateCollection						  
        '* Description :コレクションの変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function CreateCollection( _
            ByVal sourceList As VIN31.Device.UserAuth.CUserInfoCollection _
        ) As VIN30.Device.UserAuth.CUserInfoCollection

            ' The returned collection is the delegate's. No items are added, removed or checked at
            ' this level.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CUser.CreateCollection(sourceList)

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
            ByVal sourceList As VIN31.Device.UserAuth.CUserInfoCollection, _
            ByRef destList As VIN30.Device.UserAuth.CUserInfoCollection, _
            ByVal intStartIndex As Integer _
        ) As Integer

            ' destList is ByRef and passed on as received. The start index is not validated here,
            ' and the integer the delegate reports is returned as is, for callers that continue
            ' filling from that position.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CUser.MoveCollection(sourceList, destList, intStartIndex)

        End Function

        '****************************************************************************
        '* Method      :ConvertItem							  
        '* Description :アイテムの変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertItem( _
            ByVal source As VIN31.Device.UserAuth.CUserInfo, _
            ByVal dest As VIN30.Device.UserAuth.CUserInfo _
        ) As VIN30.Device.UserAuth.CUserInfo

            ' dest is ByVal, so a new object created by the delegate cannot reach the caller's
            ' variable. Only the return value carries the converted user item.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CUser.ConvertItem(source, dest)

        End Function

        '****************************************************************************
        '* Method      :ConvertAuthUserSetting					  
        '* Description :インナークラス変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertAuthUserSetting( _
            ByVal source As VIN31.Device.UserAuth.Parameter.CAuthUserSetting, _
            ByRef dest As VIN30.Device.UserAuth.Parameter.CAuthUserSetting _
        ) As VIN30.Device.UserAuth.Parameter.CAuthUserSetting

            ' This wrapper does not assign dest. The returned auth-user setting is the converted
            ' result.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CUser.ConvertAuthUserSetting(source, dest)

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

            ' The counter types here are the same VIN31/VIN30 Parameter types that CTrack
            ' converts, but this call goes through the CUser delegate.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CUser.ConvertTypeCounter(source, dest)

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

            ' Same delegation for the size counter. Nothing is defaulted here when an argument is
            ' Nothing.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CUser.ConvertSizeCounter(source, dest)

        End Function

#End Region

    End Class

End Namespace
