' Converts V3.0 user authentication records into V3.22 records, either as a new collection or by
' overwriting selected rows of an existing one. CreateCollection and MoveCollection both pass each
' source row to ConvertItem, which fills a new or supplied destination row. ConvertItem hands the
' user settings and counters to ConvertAuthUserSetting, ConvertTypeCounter and ConvertSizeCounter.
' The methods are Shared and keep no fields; results are passed back through the destination
' objects, which are written in place.
Option Strict On
Option Explicit On
Option Infer Off
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV322.Common
Imports System.Linq

Namespace V30toV322.UserAuth

    ''' <summary>
    ''' ユーザー情報の変換を行います。
    ''' </summary>
    Public Class CUser


        ''' <summary>
        ''' Builds a new collection holding one converted row per source row, in source order, so an
        ''' empty source gives an empty result. A Nothing entry in sourceList becomes a Nothing
        ''' entry in the result, because ConvertItem returns Nothing for it.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV30.Device.UserAuth.CUserInfoCollection) As CUserInfoCollection
            Dim ItemSourceV30 As v3.DataObjectV30.Device.UserAuth.CUserInfo
            Dim ItemDestV322 As CUserInfo

            '返却用 Collection
            Dim result As New CUserInfoCollection

            '全データ分ループ
            For Each ItemSourceV30 In sourceList
                ' Passing Nothing as dest makes ConvertItem allocate a fresh CUserInfo for each
                ' row.
                ItemDestV322 = ConvertItem(ItemSourceV30, Nothing)
                result.Add(ItemDestV322)

            Next
            CreateCollection = result
        End Function

        ''' <summary>
        ''' Writes source rows into existing rows of destList and returns how many source rows were
        ''' written. Copying happens only when intStartIndex is at or below the last index of destList.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV30.Device.UserAuth.CUserInfoCollection, _
                                              ByRef destList As CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer
            ' Grows by one slot per qualifying destination row through ReDim Preserve. It stays
            ' Nothing when no row qualifies, and the intDestCount check below keeps it from being
            ' read then.
            Dim intDestIndex() As Integer = Nothing
            Dim intIndex As Integer
            Dim intDestCount As Integer = 0
            Dim intSourceCount As Integer = 0
            Dim ItemSource As v3.DataObjectV30.Device.UserAuth.CUserInfo

            With destList
                '開始位置がコレクションの終端(v4側で必要となる最大インデックス値) を超えていない場合、コピー処理
                If intStartIndex <= ((.Count) - 1) Then
                    '開始位置から終端までの、更新すべき要素のインデックス値を抽出し、配列 intDestIndex() に格納
                    For intIndex = intStartIndex To ((.Count) - 1)
                        ' Only destination rows flagged Add or Modify can receive data. For
                        ' example, with five rows, intStartIndex 2 and rows 2 to 4 flagged Add,
                        ' None and Modify, intDestIndex becomes {2, 4} and intDestCount becomes 2.
                        Select Case .Item(intIndex).EditFlag
                            Case CEnumDefine.EEditFlag.Add, CEnumDefine.EEditFlag.Modify
                                ReDim Preserve intDestIndex(intDestCount)
                                intDestIndex(intDestCount) = intIndex
                                intDestCount = intDestCount + 1
                        End Select
                    Next

                    ' With no writable row the method returns 0 without reading sourceList.
                    If intDestCount > 0 Then
                        '更新すべき行が1つ以上ある場合
                        '引数sourceList(v3データ) を1行ずつ取り出し...
                        For Each ItemSource In sourceList
                            'EditFlagでデータをコピーするかどうか決める
                            Select Case ItemSource.EditFlag
                                ' Source rows flagged None, Add or Delete are copied; any other
                                ' flag skips the row without using up a destination slot.
                                ' Continuing the example, source flags None, Modify, Add fill row
                                ' 2 from the first row and row 4 from the third, and 2 is
                                ' returned.
                                Case v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.None, v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add, v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
                                    'V4側コレクションの、配列intDestIndex()の intSourceCount 番目に格納されているインデックス地点にItemolSource の内容を移行
                                    If intSourceCount >= intDestCount Then Exit For
                                    ' ConvertItem overwrites the existing destination row in
                                    ' place, so its return value is not needed. Once every
                                    ' collected slot is used, the loop exits and the remaining
                                    ' source rows are dropped.
                                    ConvertItem(ItemSource, .Item(intDestIndex(intSourceCount)))
                                    intSourceCount = intSourceCount + 1
                            End Select
                        Next
                    End If

                End If
            End With
            ' This is the number of source rows written. It is 0 when intStartIndex lies past the
            ' end, when no row qualifies, or when no source row has a copied flag.
            MoveCollection = intSourceCount
        End Function

        ''' <summary>
        ''' Copies one V3.0 user into dest, or into a new CUserInfo when dest is Nothing, and
        ''' returns the filled object. A Nothing source returns Nothing and leaves dest untouched.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.UserAuth.CUserInfo,
                                            ByVal dest As CUserInfo) As CUserInfo
            If source Is Nothing Then
                ConvertItem = Nothing
                Exit Function
            End If

            If dest Is Nothing Then
                dest = New CUserInfo
            End If

            Dim intCnt As Integer
            Dim groupObj As CUserReferLicenceGroup

            With dest
                ' ConvertAuthUserSetting receives Nothing, so dest gets a brand-new settings
                ' object and is not merged with its old one. When the source has no settings, dest
                ' keeps whatever it held before.
                If source.AuthUserSetting IsNot Nothing Then
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If

                '認証カウンタ
                If source.AuthCounter IsNot Nothing Then
                    ' The counter block is rebuilt the same way. When source.AuthCounter is
                    ' Nothing, the destination's previous counters are kept.
                    .AuthCounter = New CAuthCounter

                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType


                        '累計カウンタ
                        .TotalCounterList = New CTypeCounterCollection
                        ' Every source counter list is read without a null check, so all five
                        ' lists must exist whenever AuthCounter does.
                        For intCnt = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(intCnt), Nothing))
                        Next

                        'コピーカウンタ
                        .CopyCounterList = New CTypeCounterCollection
                        For intCnt = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(intCnt), Nothing))
                        Next

                        '印刷カウンタ
                        .PrintCounterList = New CTypeCounterCollection
                        For intCnt = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(intCnt), Nothing))
                        Next

                        'スキャンファックスカウンタ
                        .ScanFaxCounterList = New CTypeCounterCollection
                        For intCnt = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intCnt), Nothing))
                        Next

                        '累計サイズカウンタ
                        .TotalSizeCounterList = New CSizeCounterCollection
                        For intCnt = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intCnt), Nothing))
                        Next

                    End With
                End If

                ' This must run after the settings object is created above, because it writes into
                ' that object. ConvertAuthUserSetting does not copy ReferLicence, so the refer
                ' level is carried over here.
                If source.AuthUserSetting IsNot Nothing Then
                    .AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Appends twenty groups numbered "1" to "20" to ReferGroupList, whatever
                        ' groups the source held.
                        For intCnt = 1 To 20
                            groupObj = New CUserReferLicenceGroup
                            groupObj.ReferGroupNo = intCnt.ToString()
                            .ReferGroupList.Add(groupObj)
                        Next
                    End With
                End If


                ' The V3.0 edit flag is mapped to the V3.22 enum through CCommon, not cast
                ' directly.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            ConvertItem = dest
        End Function

        ''' <summary>
        ''' Copies the scalar user fields and the limit settings into dest, creating dest when it is
        ''' Nothing. Because dest is ByRef, that new object also reaches the caller's variable.
        ''' source is read without a null check, and ConvertItem only calls this method after
        ''' checking it.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting,
                                                      ByRef dest As CAuthUserSetting) As CAuthUserSetting
            If dest Is Nothing Then
                dest = New CAuthUserSetting
            End If

            With dest
                .AuthNo = source.AuthNo
                .UserType = source.UserType
                .Address = source.Address
                .UserName = source.UserName
                .OverWritePassword = source.OverWritePassword
                .Password = source.Password
                .TargetTrackType = source.TargetTrackType
                .TrackID = source.TrackID
                .TrackName = source.TrackName

                ' Writes into the FunctionLimit and limit objects dest already holds instead of
                ' replacing them, so those nested objects and their source counterparts must be
                ' non-null.
                With .FunctionLimit
                    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.FunctionLimit.IsEnableBox
                End With

                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With

                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With

                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With

                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With

                ' Both flag-and-value pairs are copied, IsLimitOn/Limit and LimitOn/LimitValue.
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With

            ConvertAuthUserSetting = dest

        End Function

        ''' <summary>
        ''' Copies the counter type and count into dest, allocating it when Nothing; ConvertItem
        ''' always passes Nothing, so each converted counter is a new object.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter,
                                                  ByRef dest As CTypeCounter) As CTypeCounter
            If dest Is Nothing Then
                dest = New CTypeCounter
            End If

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            ConvertTypeCounter = dest

        End Function

        ''' <summary>
        ''' Copies the size code and count in the same way, allocating dest when it is Nothing.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter,
                                                  ByRef dest As CSizeCounter) As CSizeCounter
            If dest Is Nothing Then
                dest = New CSizeCounter
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            ConvertSizeCounter = dest

        End Function


    End Class

End Namespace
