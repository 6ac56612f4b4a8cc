' Converts V4.0 group abbreviated-address entries, singly or as a collection, to V3.0. Each one
' passes through the V40toV31 CGroupAbbr converter and then the V31toV30 one, and no field mapping
' happens here.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataObjectV31
Namespace V40toV30.Address
    ''' <summary>
    ''' グループ短縮設定データオブジェクトの変換を行うクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CGroupAbbr

        ''' <summary>
        ''' [V303]V4.0DO→V3.0DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります。</param>
        ''' <returns>V3.0適用コレクション ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
                    ByVal sourceList As DataObjectV40.Device.Address.CGroupAbbrCollection _
                ) As DataObjectV30.Device.Address.CGroupAbbrCollection

            Dim v31 As New DataObjectV31.Device.Address.CGroupAbbrCollection()

            ' The V3.1 collection returned by this step is the only input to the V3.0 step.
            v31 = V40toV31.Address.CGroupAbbr.Convert(sourceList)

            Return V31toV30.Address.CGroupAbbr.Convert(v31)
        End Function

        ''' <summary>
        ''' [V303]V4.0DO→V3.0DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト ※Incomingになります。</param>
        ''' <returns>V3.0適用データオブジェクト ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
                    ByVal source As DataObjectV40.Device.Address.CGroupAbbr _
                ) As DataObjectV30.Device.Address.CGroupAbbr

            Dim s31 As DataObjectV31.Device.Address.CGroupAbbr

            s31 = V40toV31.Address.CGroupAbbr.Convert(source)

            ' Single entries use the same two steps. The V3.1 object is dropped once V31toV30 has
            ' produced the V3.0 result.
            Return V31toV30.Address.CGroupAbbr.Convert(s31)
        End Function

    End Class
End Namespace
