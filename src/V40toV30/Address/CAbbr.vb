' Converts V4.0 abbreviated-address entries to V3.0 along two separate paths. CreateCollection,
' MoveCollection and ConvertItem go through V3.1: the V40toV31 converter builds a V3.1 object and
' the V31toV30 converter reduces it to V3.0. The two Convert overloads skip V3.1. They copy
' matching properties by reflection onto a V3.0 object preset with defaults, then set the edit
' flag from the source. The two paths share no code, so a mapping change in one does not reach the
' other.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataObjectV31
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.CTransferByReflection
Namespace V40toV30.Address
    ''' <summary>
    ''' 短縮設定データオブジェクトの変換を行うクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAbbr

        ''' <summary>
        ''' [V313]V4.0DOからV3.0DOへ変換します。
        ''' </summary>
        ''' <param name="sourceList">V4.0短縮設定コレクション</param>
        ''' <returns>V3.0短縮設定コレクション</returns>
        ''' <remarks>V3.1を作成し、V3.0へ変換します。</remarks>
        Public Shared Function CreateCollection( _
                       ByVal sourceList As DataObjectV40.Device.Address.CAbbrCollection) As DataObjectV30.Device.Address.CAbbrCollection

            Dim v31 As v3.DataObjectV31.Device.Address.CAbbrCollection

            ' The whole source list goes to V3.1 first, so a full copy of the collection exists at
            ' each step.
            v31 = V40toV31.Address.CAbbr.CreateCollection(sourceList)

            Return V31toV30.Address.CAbbr.CreateCollection(v31)
        End Function

        ''' <summary>
        ''' [V303]コレクション単位でV4.0DO→V3.0DOへの変換開始インデックスを指定して変換するメソッドです。
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります。</param>
        ''' <param name="destList">V3.0適用コレクション ※Outgoingになります。</param>
        ''' <param name="intStartIndex">変換する開始インデックス</param>
        ''' <returns>変換したアイテム数</returns>
        ''' <remarks>V3.1DOからV3.0DOへ変換を行うため貯めております。</remarks>
        Public Shared Function MoveCollection( _
                    ByVal sourceList As DataObjectV40.Device.Address.CAbbrCollection, _
                    ByRef destList As DataObjectV30.Device.Address.CAbbrCollection, _
                    ByVal intStartIndex As Int32 _
               ) As Int32

            Dim v31 As v3.DataObjectV31.Device.Address.CAbbrCollection

            ' intStartIndex is not used until V31toV30 MoveCollection, which applies it to the
            ' V3.1 collection and returns the item count. destList is passed through ByRef.
            v31 = V40toV31.Address.CAbbr.CreateCollection(sourceList)

            Return V31toV30.Address.CAbbr.MoveCollection(v31, destList, intStartIndex)
        End Function

        ''' <summary>
        ''' [V303]V4.0DOからV3.0DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト ※Incomingになります。</param>
        ''' <param name="dest">V3.0適用データオブジェクト ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト</returns>
        ''' <remarks>V4.0からV3.1を作成し、そちらで変換します。</remarks>
        Public Shared Function ConvertItem( _
                    ByVal source As DataObjectV40.Device.Address.CAbbr, _
                    ByRef dest As DataObjectV30.Device.Address.CAbbr _
                ) As DataObjectV30.Device.Address.CAbbr

            Dim s31 As v3.DataObjectV31.Device.Address.CAbbr
            Dim v31 As DataObjectV31.Device.Address.CAbbr = Nothing

            ' v31 starts as Nothing and is handed to the V3.1 step as its destination. The object
            ' that step returns, held in s31, is what continues to V3.0.
            s31 = V40toV31.Address.CAbbr.ConvertItem(source, v31)

            Return V31toV30.Address.CAbbr.ConvertItem(s31, dest)
        End Function

        ''' <summary>
        ''' [V303]V4.0DO→V3.0DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります。</param>
        ''' <returns>V3.0適用コレクション ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
                    ByVal sourceList As DataObjectV40.Device.Address.CAbbrCollection _
                ) As DataObjectV30.Device.Address.CAbbrCollection
            Dim dest As New DataObjectV30.Device.Address.CAbbrCollection
            ' Items are converted one at a time in source order. An empty source gives an empty
            ' collection, and a Nothing source makes For Each throw.
            For Each source As DataObjectV40.Device.Address.CAbbr In sourceList
                dest.Add(Convert(source))
            Next
            Convert = dest
        End Function

        ''' <summary>
        ''' [V303]V4.0DO→V3.0DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト ※Incomingになります。</param>
        ''' <returns>V3.0適用データオブジェクト ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
                    ByVal source As DataObjectV40.Device.Address.CAbbr _
                ) As DataObjectV30.Device.Address.CAbbr

            Dim dest As New DataObjectV30.Device.Address.CAbbr()
            Dim d As Object

            ' Defaults are set before the copy so that V3.0 properties the transfer does not fill
            ' keep their default values.
            dest.SetDefault(True)
            d = dest
            ' Transfer takes the destination as Object, which is why the untyped d refers to the
            ' same instance as dest.
            Transfer(source, d)
            ' EditFlag is assigned after Transfer, so the value mapped by CCommon.GetEditFlag
            ' replaces whatever the reflective copy wrote there.
            dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            Convert = dest
        End Function

    End Class
End Namespace
