' Converts V4.0 program-key entries, one at a time or as a whole collection, to V3.0. It calls
' V40toV31 CProgramKey and then V31toV30 CProgramKey, so the mapping rules belong to those two
' classes.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataObjectV31
Namespace V40toV30.Address
    ''' <summary>
    ''' プログラムキーデータオブジェクトの変換を行うクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CProgramKey

        ''' <summary>
        ''' [V303]V4.0DO→V3.0DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります。</param>
        ''' <returns>V3.0適用コレクション ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
                    ByVal sourceList As DataObjectV40.Device.Address.CProgramKeyCollection _
                ) As DataObjectV30.Device.Address.CProgramKeyCollection

            Dim v31 As New DataObjectV31.Device.Address.CProgramKeyCollection()

            ' The collection this step returns, not the one allocated on the declaration, is what
            ' the V3.0 step receives.
            v31 = V40toV31.Address.CProgramKey.Convert(sourceList)

            Return V31toV30.Address.CProgramKey.Convert(v31)
        End Function

        ''' <summary>
        ''' [V303]V4.0DO→V3.0DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト ※Incomingになります。</param>
        ''' <returns>V3.0適用データオブジェクト ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
                    ByVal source As DataObjectV40.Device.Address.CProgramKey _
                ) As DataObjectV30.Device.Address.CProgramKey

            Dim s31 As DataObjectV31.Device.Address.CProgramKey

            ' A single program key takes the same V3.1 detour, and only the V3.0 object leaves the
            ' method.
            s31 = V40toV31.Address.CProgramKey.Convert(source)

            Return V31toV30.Address.CProgramKey.Convert(s31)
        End Function

    End Class
End Namespace
