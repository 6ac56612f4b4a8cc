' Converts V3.2 user-authentication, address-book and network-filtering data objects into older
' V3.0 or V2.3 forms, mostly by chaining converters for adjacent versions. A V3.2→V2.3 conversion
' runs the matching V32toV30 converter first and then feeds its V3.0 result to the V30toV23
' converter. Most V3.2→V3.0 conversions pass through V3.1 in the same way. The CAbbr Convert
' overloads and CIPFiltering are the exceptions: they build V3.0 objects directly by reflection or
' by copying fields. No shared state exists, and every intermediate object is created inside the
' call that uses it.
Option Strict Off

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV23
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV30

#Region "V3.2→V2.3の変換"
Namespace V32toV23.UserAuth
    ''' <summary>
    ''' Authentication settings are converted from V3.2 to V2.3 by way of V3.0; only the final
    ''' V30toV23 step ever sees the caller's destination.
    ''' </summary>
    Public Class CAuthSetting
        ''' <summary>
        ''' The result of the V3.2→V3.0 step is taken from its return value, not from the
        ''' intermediate variable. That V3.0 object and the caller's dest are then passed to the
        ''' V3.0→V2.3 step, and whatever that step returns is returned here.
        ''' </summary>
        Public Shared Function ConvertItem( _
                        ByVal source As v3.DataObjectV32.Device.UserAuth.CAuthSetting, _
                        ByRef dest As v2.DataObjectV23.Device.UserAuth.CAuthSetting _
                        ) As v2.DataObjectV23.Device.UserAuth.CAuthSetting

            Dim v30 As v3.DataObjectV30.Device.UserAuth.CAuthSetting
            ' The intermediate destination starts as Nothing, so the first step gets no object
            ' supplied by the caller.
            Dim v30dest As v3.DataObjectV30.Device.UserAuth.CAuthSetting = Nothing
            v30 = V32toV30.UserAuth.CAuthSetting.ConvertItem(source, v30dest)
            Return V30toV23.UserAuth.CAuthSetting.ConvertItem(v30, dest)
        End Function
        ''' <summary>
        ''' Despite the name, this converts a single Active Directory domain info object, not a
        ''' collection, and it chains V32toV30 and V30toV23 in that order.
        ''' </summary>
        Public Shared Function ConvertList( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
        As v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim v30 As v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = _
                V32toV30.UserAuth.CAuthSetting.ConvertList(source)
            Return V30toV23.UserAuth.CAuthSetting.ConvertList(v30)
        End Function
    End Class
    ''' <summary>
    ''' Track (usage record) data goes from V3.2 to V2.3 through the V3.0 track converters.
    ''' </summary>
    Public Class CTrack
        ''' <summary>
        ''' The whole V3.2 collection is first turned into a complete V3.0 collection, which is then
        ''' converted again into a new V2.3 collection.
        ''' </summary>
        Public Shared Function CreateCollection( _
                    ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection _
                    ) As v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
            Dim v30list As v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection = _
                V32toV30.UserAuth.CTrack.CreateCollection(sourceList)
            Return V30toV23.UserAuth.CTrack.CreateCollection(v30list)
        End Function
        ''' <summary>
        ''' Only the final step writes into destList, starting at intStartIndex. The integer
        ''' returned is passed through unchanged from the V3.0→V2.3 MoveCollection, whose meaning
        ''' the V3.0 doc comment below gives as the added count plus the start index.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, _
                    ByRef destList As v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection, _
                    ByVal intStartIndex As Integer) As Integer
            ' The full intermediate collection is always built, even if the final step appends
            ' only part of it.
            Dim v30Source As v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection
            v30Source = V32toV30.UserAuth.CTrack.CreateCollection(sourceList)

            Return V30toV23.UserAuth.CTrack.MoveCollection(v30Source, destList, intStartIndex)
        End Function
        ''' <summary>
        ''' dest is taken ByVal here, unlike the ByRef dest of the other ConvertItem methods, so a
        ''' replacement object made by the lower step reaches the caller only through the return
        ''' value. The inner call passes Nothing as its destination.
        ''' </summary>
        Public Shared Function ConvertItem( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.CTrackInfo, _
            ByVal dest As v2.DataObjectV23.Device.UserAuth.CTrackInfo) _
        As v2.DataObjectV23.Device.UserAuth.CTrackInfo
            Return V30toV23.UserAuth.CTrack.ConvertItem( _
                V32toV30.UserAuth.CTrack.ConvertItem(source, Nothing), dest)
        End Function
        ''' <summary>
        ''' Track settings are converted in two steps, with a V3.0 intermediate that starts as
        ''' Nothing.
        ''' </summary>
        Public Shared Function ConvertTrackSetting( _
        ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting, _
        ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting) _
        As v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting
            Dim v30 As v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting
            Dim v30dest As v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting = Nothing
            v30 = V32toV30.UserAuth.CTrack.ConvertTrackSetting(source, v30dest)
            Return V30toV23.UserAuth.CTrack.ConvertTrackSetting(v30, dest)
        End Function
        ''' <summary>
        ''' Per-type counters go through the CTrack converters in both steps; the CUser class below
        ''' has its own path for the same parameter types.
        ''' </summary>
        Public Shared Function ConvertTypeCounter( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, _
            ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) _
        As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
            Dim v30 As v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            Dim v30dest As v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            v30 = V32toV30.UserAuth.CTrack.ConvertTypeCounter(source, v30dest)
            Return V30toV23.UserAuth.CTrack.ConvertTypeCounter(v30, dest)
        End Function
        ''' <summary>
        ''' Per-size counters follow the same two-step pattern through the CTrack converters.
        ''' </summary>
        Public Shared Function ConvertSizeCounter( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, _
            ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) _
        As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
            Dim v30 As v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            Dim v30dest As v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            v30 = V32toV30.UserAuth.CTrack.ConvertSizeCounter(source, v30dest)
            Return V30toV23.UserAuth.CTrack.ConvertSizeCounter(v30, dest)
        End Function
    End Class
    ''' <summary>
    ''' User records are converted from V3.2 to V2.3 by way of V3.0 user converters, mirroring
    ''' CTrack.
    ''' </summary>
    Public Class CUser
        Public Shared Function CreateCollection( _
                    ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CUserInfoCollection _
                    ) As v2.DataObjectV23.Device.UserAuth.CUserInfoCollection
            Dim v30list As v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = _
                V32toV30.UserAuth.CUser.CreateCollection(sourceList)
            Return V30toV23.UserAuth.CUser.CreateCollection(v30list)
        End Function
        ''' <summary>
        ''' The whole V3.2 user collection becomes a V3.0 collection before it is appended into
        ''' destList from intStartIndex. The returned integer comes straight from the V30toV23
        ''' MoveCollection.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, _
                    ByRef destList As v2.DataObjectV23.Device.UserAuth.CUserInfoCollection, _
                    ByVal intStartIndex As Integer) As Integer
            Dim v30Source As v3.DataObjectV30.Device.UserAuth.CUserInfoCollection
            v30Source = V32toV30.UserAuth.CUser.CreateCollection(sourceList)

            Return V30toV23.UserAuth.CUser.MoveCollection(v30Source, destList, intStartIndex)
        End Function
        ''' <summary>
        ''' dest is ByVal, so callers must use the returned object rather than rely on their own
        ''' variable being replaced.
        ''' </summary>
        Public Shared Function ConvertItem( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.CUserInfo, _
            ByVal dest As v2.DataObjectV23.Device.UserAuth.CUserInfo) _
        As v2.DataObjectV23.Device.UserAuth.CUserInfo
            Return V30toV23.UserAuth.CUser.ConvertItem( _
                V32toV30.UserAuth.CUser.ConvertItem(source, Nothing), dest)
        End Function
        ''' <summary>
        ''' Per-user authentication settings are converted in two steps, with the V3.0 intermediate
        ''' starting as Nothing.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting( _
        ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting, _
        ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting) _
        As v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting
            Dim v30 As v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
            Dim v30dest As v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            v30 = V32toV30.UserAuth.CUser.ConvertAuthUserSetting(source, v30dest)
            Return V30toV23.UserAuth.CUser.ConvertAuthUserSetting(v30, dest)
        End Function
        ''' <summary>
        ''' The counter types match CTrack's, but this goes through the CUser converters at both
        ''' steps, so user and track counters may be mapped differently.
        ''' </summary>
        Public Shared Function ConvertTypeCounter( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, _
            ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) _
        As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
            Dim v30 As v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            Dim v30dest As v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            v30 = V32toV30.UserAuth.CUser.ConvertTypeCounter(source, v30dest)
            Return V30toV23.UserAuth.CUser.ConvertTypeCounter(v30, dest)
        End Function
        ''' <summary>
        ''' Per-size counters are converted through the CUser converters at both steps.
        ''' </summary>
        Public Shared Function ConvertSizeCounter( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, _
            ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) _
        As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
            Dim v30 As v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            Dim v30dest As v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            v30 = V32toV30.UserAuth.CUser.ConvertSizeCounter(source, v30dest)
            Return V30toV23.UserAuth.CUser.ConvertSizeCounter(v30, dest)
        End Function
    End Class

End Namespace
#End Region
#Region "V3.2→V3.0の変換"

Namespace V32toV30.Address
    ''' <summary>
    ''' Abbreviated-dial entries are converted to V3.0 either in two steps through V3.1
    ''' (CreateCollection, MoveCollection, ConvertItem) or directly (the Convert overloads).
    ''' </summary>
    Public Class CAbbr
        ''' <summary>
        ''' コレクション作成
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <returns>変換後コレクション</returns>
        Public Shared Function CreateCollection( _
                    ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection _
                    ) As v3.DataObjectV30.Device.Address.CAbbrCollection
            ' A complete V3.1 collection is built first and then converted into a new V3.0
            ' collection.
            Dim v31list As v3.DataObjectV31.Device.Address.CAbbrCollection = _
                V32toV31.Address.CAbbr.CreateCollection(sourceList)

            Return V31toV30.Address.CAbbr.CreateCollection(v31list)
        End Function
        ''' <summary>
        ''' コレクション変換（引数追加）
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <param name="destList">変換先コレクション</param>
        ''' <param name="intStartIndex">追加開始インデックス</param>
        ''' <returns>（追加されたデータの数 + 開始インデックス)</returns>
        Public Shared Function MoveCollection( _
            ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection, _
            ByRef destList As v3.DataObjectV30.Device.Address.CAbbrCollection, _
            ByVal intStartIndex As Integer) _
        As Integer
            ' Despite its name, v30source holds the V3.1 intermediate collection that the
            ' V3.1→V3.0 step appends into destList.
            Dim v30source As v3.DataObjectV31.Device.Address.CAbbrCollection
            v30source = V32toV31.Address.CAbbr.CreateCollection(sourceList)

            Return V31toV30.Address.CAbbr.MoveCollection(v30source, destList, intStartIndex)
        End Function
        ''' <summary>
        ''' 内容をコピー
        ''' （コレクションの要素変換で呼ばれるため、内容をコピーして再生成する）
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト（Nothing可）</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Shared Function ConvertItem( _
            ByVal source As v3.DataObjectV32.Device.Address.CAbbr, _
            ByRef dest As v3.DataObjectV30.Device.Address.CAbbr) _
        As v3.DataObjectV30.Device.Address.CAbbr
            ' The V3.1 intermediate starts as Nothing; the caller's dest is given only to the
            ' V3.1→V3.0 step, which decides how a Nothing dest is handled.
            Dim v31 As v3.DataObjectV31.Device.Address.CAbbr
            Dim v31dest As v3.DataObjectV31.Device.Address.CAbbr = Nothing
            v31 = V32toV31.Address.CAbbr.ConvertItem(source, v31dest)

            Return V31toV30.Address.CAbbr.ConvertItem(v31, dest)
        End Function
        ''' <summary>
        ''' コレクションオブジェクトの変換
        ''' </summary>
        ''' <param name="sourceList">変換元オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Overloads Function Convert( _
            ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection _
            ) As v3.DataObjectV30.Device.Address.CAbbrCollection
            ' Each element is converted through the single-object Convert overload, skipping the
            ' V3.1 step, and the order of sourceList is kept. An empty source gives an empty
            ' collection, while a Nothing source makes the For Each throw a
            ' NullReferenceException.
            Dim result As v3.DataObjectV30.Device.Address.CAbbrCollection
            result = New v3.DataObjectV30.Device.Address.CAbbrCollection
            Dim tmp As v3.DataObjectV32.Device.Address.CAbbr
            For Each tmp In sourceList
                result.Add(Convert(tmp))
            Next
            Return result
        End Function
        ''' <summary>
        ''' オブジェクトの変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Overloads Function Convert( _
            ByVal source As v3.DataObjectV32.Device.Address.CAbbr _
            ) As v3.DataObjectV30.Device.Address.CAbbr
            ' SetDefault(True) runs before Transfer, so any property that Transfer does not set
            ' keeps its default value.
            Dim result As New v3.DataObjectV30.Device.Address.CAbbr
            result.SetDefault(True)
            ' The target goes to Transfer through an Object variable. The later lines keep working
            ' on result, which is the same instance Transfer receives.
            Dim dest As Object = result
            ' After Transfer, EditFlag is overwritten with a value that GetEditFlag derives from
            ' the V3.2 flag, replacing whatever reflection copied.
            CTransferByReflection.Transfer(source, dest)

            ' 管理データを引き継ぐ
            result.EditFlag = V32toV30.Common.CCommon.GetEditFlag(source.EditFlag)

            Return result
        End Function
    End Class

    ''' <summary>
    ''' Group abbreviated-dial entries always go through V3.1; no direct path exists for this type.
    ''' </summary>
    Public Class CGroupAbbr
        ''' <summary>
        ''' コレクションオブジェクトの変換
        ''' </summary>
        ''' <param name="sourceList">変換元オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Overloads Function Convert( _
            ByVal sourceList As v3.DataObjectV32.Device.Address.CGroupAbbrCollection _
            ) As v3.DataObjectV30.Device.Address.CGroupAbbrCollection
            ' The newly constructed V3.1 collection is replaced at once by the converter's return
            ' value.
            Dim v31 As New v3.DataObjectV31.Device.Address.CGroupAbbrCollection
            v31 = V32toV31.Address.CGroupAbbr.Convert(sourceList)
            Return V31toV30.Address.CGroupAbbr.Convert(v31)
        End Function
        ''' <summary>
        ''' オブジェクトの変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Overloads Function Convert( _
            ByVal source As v3.DataObjectV32.Device.Address.CGroupAbbr _
            ) As v3.DataObjectV30.Device.Address.CGroupAbbr
            ' A single group entry is converted by the two chained Convert calls.
            Dim v31 As v3.DataObjectV31.Device.Address.CGroupAbbr
            v31 = V32toV31.Address.CGroupAbbr.Convert(source)
            Return V31toV30.Address.CGroupAbbr.Convert(v31)
        End Function
    End Class
    ''' <summary>
    ''' Program-key entries always go through V3.1, with one overload for collections and one for
    ''' single objects.
    ''' </summary>
    Public Class CProgramKey
        ''' <summary>
        ''' コレクションオブジェクトの変換
        ''' </summary>
        ''' <param name="sourceList">変換元オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Overloads Function Convert( _
            ByVal sourceList As v3.DataObjectV32.Device.Address.CProgramKeyCollection _
            ) As v3.DataObjectV30.Device.Address.CProgramKeyCollection
            Dim v31 As New v3.DataObjectV31.Device.Address.CProgramKeyCollection
            v31 = V32toV31.Address.CProgramKey.Convert(sourceList)
            Return V31toV30.Address.CProgramKey.Convert(v31)
        End Function
        ''' <summary>
        ''' オブジェクトの変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Overloads Function Convert( _
            ByVal source As v3.DataObjectV32.Device.Address.CProgramKey _
            ) As v3.DataObjectV30.Device.Address.CProgramKey
            ' A single program key is converted to V3.1, and that result is then converted to
            ' V3.0.
            Dim v31 As v3.DataObjectV31.Device.Address.CProgramKey
            v31 = V32toV31.Address.CProgramKey.Convert(source)
            Return V31toV30.Address.CProgramKey.Convert(v31)
        End Function
    End Class
End Namespace

Namespace V32toV30.Admin
    ''' <summary>
    ''' IP filtering settings are copied field by field from V3.2 to V3.0, with no intermediate
    ''' version.
    ''' </summary>
    Public Class CIPFiltering
        Public Shared Function ConvertItem( _
                ByVal source As v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering, _
                ByRef dest As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering) _
        As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering
            Dim i As Integer = 0
            ' dest is ByRef, so an object created here for a Nothing dest is also stored in the
            ' caller's variable.
            If dest Is Nothing Then
                dest = New v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering()
            End If
            ' Admission and Rejection are read from source and dest without null checks, so both
            ' must already exist on both objects.
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended, and the existing list is not cleared. For example, two
                    ' source admission ranges added to a fresh dest give indices 0 and 1, but
                    ' reusing a dest that already holds three ranges leaves five.
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(i)))
                    Next
                End With
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    ' Rejection ranges are appended in the same way, each one converted by
                    ' ConvertList.
                    For i = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(i)))
                    Next
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Despite the name, this copies one address range, not a list. Index, StartAddress and
        ''' EndAddress are carried over unchanged, so the numbering of the range stays as it was.
        ''' </summary>
        Public Shared Function ConvertList( _
                ByVal sourceList As v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
        As v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim result As New v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            With result
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With
            Return result
        End Function
    End Class
End Namespace
#End Region
