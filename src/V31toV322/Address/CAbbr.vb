' Converts V31 abbreviated-number address entries into V322 entries. CreateCollection builds a new
' destination list, while MoveCollection writes into existing destination slots flagged Add or
' Delete, starting at a given index. Both skip entries whose send mode IsEnableSendMode rejects,
' and both use ConvertItem for the field copying. ConvertItem copies the nested send and fax
' configuration field by field. It always sets the refer licence to a level-based form with group
' "0", and it maps the edit flag and iFax capability values through CCommon helpers. No state is
' shared between calls.
Imports VIN31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports VSI322 = DRADEVIO.bt.psa.v4.DataObjectV322

Namespace V31toV322.Address

    '****************************************************************************
    '*  Class Name  :CAbbr 
    '*  Description :略称番号情報変換クラス
    '****************************************************************************
    Public Class CAbbr

#Region " フレームワーク変換関数群 "

        '****************************************************************************
        '* Method      :CreateCollection						  
        '* Description :コレクションの変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function CreateCollection( _
            ByVal sourceList As VIN31.Device.Address.CAbbrCollection _
        ) As VSI322.Device.Address.CAbbrCollection

            ' A fresh list is built on every call. An empty source gives an empty list.
            Dim list As New VSI322.Device.Address.CAbbrCollection
            For Each item As VIN31.Device.Address.CAbbr In sourceList
                ' Rejected entries are dropped, so the result can be shorter than the source. For
                ' example, with 5 source entries of which one has send mode GroupPSA_Cast, the
                ' list ends with 4 items, in source order.
                If IsEnableSendMode(item) Then
                    ' Passing Nothing as dest makes ConvertItem allocate a new V322 entry for each
                    ' kept item.
                    list.Add(ConvertItem(item, Nothing))
                End If
            Next
            Return list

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
            ByVal sourceList As VIN31.Device.Address.CAbbrCollection, _
            ByRef destList As VSI322.Device.Address.CAbbrCollection, _
            ByVal intStartIndex As Integer _
        ) As Integer

            ' intCounter counts the destination slots found, and intIndex counts the source items
            ' written into them. intIndex is also the value returned.
            Dim i, intCounter, intIndex As Integer
            ' The slot-index array starts as Nothing and only gains elements when a matching slot
            ' is found.
            Dim intIndexList() As Integer = Nothing
            intCounter = 0
            intIndex = 0

            '--------------------------------------------------------------------------------
            '   フォーマット範囲の削除・追加対象のテーブルを検索する
            '--------------------------------------------------------------------------------
            With destList
                ' Slots are searched only when intStartIndex is below Count. Otherwise nothing
                ' is written and 0 is returned.
                If intStartIndex < .Count Then
                    ' Only slots flagged Add or Delete become targets. Slots with any other edit
                    ' flag, including those before intStartIndex, are left untouched.
                    For i = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case VSI322.Device.Common.CEnumDefine.EEditFlag.Add _
                                , VSI322.Device.Common.CEnumDefine.EEditFlag.Delete
                                ' ReDim Preserve grows the array by one element for each match and
                                ' keeps the indexes already recorded, so slots stay in ascending
                                ' order.
                                ReDim Preserve intIndexList(intCounter)
                                intIndexList(intCounter) = i
                                intCounter = intCounter + 1
                        End Select
                    Next
                    '--------------------------------------------------------------------------------
                    '   対象項目の変換・格納
                    '--------------------------------------------------------------------------------
                    If intCounter > 0 Then
                        ' Eligible source items fill the recorded slots in source order. Each one
                        ' needs a slot, so eligible items beyond the recorded slots are not written.
                        For Each Item As VIN31.Device.Address.CAbbr In sourceList
                            ' A source item must carry edit flag None, Add or Delete and also pass
                            ' the send-mode check. Items with any other flag are skipped without
                            ' using a slot.
                            Select Case Item.EditFlag
                                Case VIN31.Device.Common.CEnumDefine.EEditFlag.None _
                                    , VIN31.Device.Common.CEnumDefine.EEditFlag.Add _
                                    , VIN31.Device.Common.CEnumDefine.EEditFlag.Delete
                                    If IsEnableSendMode(Item) Then
                                        ' Stops once every recorded slot is filled. Example:
                                        ' destination Count 6, intStartIndex 2, and slots 2, 4 and
                                        ' 5 flagged Add or Delete give the index list {2,4,5}.
                                        ' Four eligible source items then fill slots 2, 4 and 5,
                                        ' and the fourth item ends the loop, so 3 is returned.
                                        If intIndex >= intCounter Then Exit For
                                        ' The slot already holds an object, so ConvertItem fills
                                        ' it in place instead of allocating a new one. This also
                                        ' overwrites the slot's EditFlag with the value mapped
                                        ' from the source.
                                        ConvertItem(Item, .Item(intIndexList(intIndex)))
                                        intIndex = intIndex + 1
                                    End If
                            End Select
                        Next
                    End If
                End If
            End With
            ' The result is the number of items written. It is 0 whenever no Add or Delete slot
            ' exists from intStartIndex onward.
            Return intIndex

        End Function

        '****************************************************************************
        '* Method      :IsEnableSendMode						  
        '* Description :送信モード判定
        '* Parameter   :ARG1 - 変換元オブジェクト
        '* Return      :true - 有効  / false - 無効
        '****************************************************************************
        Private Shared Function IsEnableSendMode( _
            ByVal source As VIN31.Device.Address.CAbbr _
        ) As Boolean

            ' Decides eligibility from the send mode the source entry reports about itself, not
            ' from any single field.
            Select Case source.WhatIsMySendMode()
                Case VIN31.Device.Common.CEnumDefine.SendModeType.FolderPSA_Invalid _
                    , VIN31.Device.Common.CEnumDefine.SendModeType.FolderREF_Invalid _
                    , VIN31.Device.Common.CEnumDefine.SendModeType.GroupPSA_Cast
                    ' These three send modes are the only ones excluded from conversion.
                    Return False
                Case Else
                    ' Every other send mode, including any not listed above, is accepted.
                    Return True
            End Select

        End Function

        '****************************************************************************
        '* Method      :ConvertItem							  
        '* Description :アイテムの変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertItem( _
            ByVal source As VIN31.Device.Address.CAbbr, _
            ByRef dest As VSI322.Device.Address.CAbbr _
        ) As VSI322.Device.Address.CAbbr

            ' Because dest is ByRef, the object allocated here also becomes the caller's variable.
            ' CreateCollection, however, passes a literal Nothing and relies on the return value.
            If dest Is Nothing Then
                dest = New VSI322.Device.Address.CAbbr
            End If
            With dest
                ' The top-level fields are copied without any change of value.
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' ReferLicence is replaced with a new object on every call. When an existing slot
                ' is filled in place, its previous refer-licence values are discarded rather than
                ' merged.
                .ReferLicence = New VSI322.Device.Address.Parameter.CReferLicence

                ' UseReferLicence and ReferGroupNo are fixed literals whatever the source holds.
                ' Only ReferPossibleLevel comes from the source.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                ' These nested blocks write into sub-objects that must already exist on dest.
                ' Unlike ReferLicence, none of them is allocated here, and the source sub-objects
                ' are read without Nothing checks.
                With .SendConfiguration
                    .SendGroup = source.SendConfiguration.SendGroup
                    With .NotificationMode
                        .IsNotification = source.SendConfiguration.NotificationMode.IsNotification
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                        End With
                    End With
                    With .EmailInfo
                        .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                        .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    End With
                    .TargetAddressType = source.SendConfiguration.TargetAddressType
                    With .AddressInfo
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With
                        With .FtpServerMode
                            .User = source.SendConfiguration.AddressInfo.FtpServerMode.User
                            ' Credentials are copied unchanged, as the source holds them.
                            .Password = source.SendConfiguration.AddressInfo.FtpServerMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.FtpServerMode.Folder
                            .Address = source.SendConfiguration.AddressInfo.FtpServerMode.Address
                            .PortNo = source.SendConfiguration.AddressInfo.FtpServerMode.PortNo
                            .IsProxy = source.SendConfiguration.AddressInfo.FtpServerMode.IsProxy
                            .IsAnonymous = source.SendConfiguration.AddressInfo.FtpServerMode.IsAnonymous
                            .IsPassive = source.SendConfiguration.AddressInfo.FtpServerMode.IsPassive
                        End With
                        With .SmbMode
                            .Host = source.SendConfiguration.AddressInfo.SmbMode.Host
                            .User = source.SendConfiguration.AddressInfo.SmbMode.User
                            .Password = source.SendConfiguration.AddressInfo.SmbMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.SmbMode.Folder
                        End With
                        With .BoxMode
                            .Name = source.SendConfiguration.AddressInfo.BoxMode.Name
                            .BoxID = source.SendConfiguration.AddressInfo.BoxMode.BoxID
                        End With
                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With
                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With
                        With .IPAddressFaxMode
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With
                        ' AddressInfo.AbbrNo and GroupAbbrNo are copied separately from the
                        ' entry's own top-level AbbrNo.
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo
                    End With
                End With
                With .FaxConfiguration
                    ' Model is the only NetworkFaxMode property this method sets.
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model
                    With .FaxCommonMode
                        .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability
                        With .CommLine
                            .IsAutoInfo = source.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                            .Line = source.FaxConfiguration.FaxCommonMode.CommLine.Line
                        End With
                        .IsOverseas = source.FaxConfiguration.FaxCommonMode.IsOverseas
                        .IsEcmOFF = source.FaxConfiguration.FaxCommonMode.IsEcmOFF
                        .IsV34ModemOFF = source.FaxConfiguration.FaxCommonMode.IsV34ModemOFF
                        With .InOutSide
                            .Enable = source.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                            .Side = source.FaxConfiguration.FaxCommonMode.InOutSide.Side
                        End With
                        .NumberOfOriginal = source.FaxConfiguration.FaxCommonMode.NumberOfOriginal
                        .IsCheck = source.FaxConfiguration.FaxCommonMode.IsCheck
                    End With
                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend
                        With .Timer
                            .IsEnable = source.FaxConfiguration.FaxSendMode.Timer.IsEnable
                            With .TimeAccessValue
                                .Hour = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                .Minute = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                            End With
                        End With
                        .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB
                        .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD
                    End With
                    With .IfaxMode
                        With .Capability
                            ' The iFax capability and each resolution value pass through
                            ' CCommon.ChengeBoolean to fill the destination's Is* properties. The
                            ' paper-width and compression flags below are assigned directly.
                            .IsIfaxCapability = DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            With .ResolutionCapability
                                .IsResol200_100 = DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
                            End With
                            With .PaperCapability
                                .IsFaxOriginalWidth1 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1
                                .IsFaxOriginalWidth2 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2
                                .IsFaxOriginalWidth3 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3
                            End With
                            With .Compression
                                .IsMh = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMh
                                .IsMr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMr
                                .IsMmr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr
                                .IsJbig = source.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                            End With
                        End With
                    End With
                End With
                ' The edit flag goes through CCommon.GetEditFlag rather than a direct assignment,
                ' because the V31 and V322 flags are different enum types.
                .EditFlag = DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.GetEditFlag(source.EditFlag)
            End With
            ' The returned object is the same object as dest, whether it was passed in or created
            ' above.
            Return dest

        End Function

#End Region

    End Class

End Namespace
