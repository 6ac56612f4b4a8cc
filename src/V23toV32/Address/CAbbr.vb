' Converts address-abbreviation data from the V23 object model to the V32 one in two stages. Each
' method first runs the V23toV30 converter of the same name, then hands that intermediate result
' to the V30toV32 converter and returns its result unchanged. The class keeps no state, so its
' shared methods can be called in any order.
Imports v23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address
Imports v32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address

Namespace V23toV32.Address
Public Class CAbbr

#Region "V30向けファンクション群"

    ''' <summary>
    ''' 新しい項目コレクションを作る
    ''' </summary>
    ''' <returns>新しい項目コレクション</returns>
    ''' <remarks>失敗時にはNOTHINGが返ります</remarks>
    Public Overloads Shared Function CreateCollection(ByVal sourceList As v23.CAbbrCollection) As v32.CAbbrCollection

        Return DataConvertV401.UnityToUnity.V30toV32.Address.CAbbr.CreateCollection( _
            DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection(sourceList))
    End Function

    ''' <summary>
    ''' ある項目コレクションの項目群を移し変えます
    ''' </summary>
    ''' <param name="sourceList">移し元</param>
    ''' <param name="destList">移し先</param>
    ''' <param name="intStartIndex">この項目（INDEX:identifier）以降を複製する</param>
    ''' <returns>追加された数</returns>
    ''' <remarks>-1がエラー</remarks>
    Public Overloads Shared Function MoveCollection(ByVal sourceList As v23.CAbbrCollection, _
                            ByRef destList As v32.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

        ' The whole source list is converted first, so intStartIndex is applied to the
        ' intermediate collection, not to sourceList itself.
        Return DataConvertV401.UnityToUnity.V30toV32.Address.CAbbr.MoveCollection( _
         DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection(sourceList), destList, intStartIndex)

    End Function

    ''' <summary>
    ''' ３２へは０で渡す
    ''' </summary>
    ''' <param name="source">変換元データ</param>
    ''' <param name="dest">その時点で存在するデータ、コリククションの終端</param>
    ''' <returns>新しいデータ</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As v23.CAbbr, ByRef dest As v32.CAbbr) As v32.CAbbr

        ' Nothing as the first-stage destination makes it build a fresh intermediate item; only
        ' the second stage sees the caller's dest.
        Return DataConvertV401.UnityToUnity.V30toV32.Address.CAbbr.ConvertItem( _
         DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.ConvertItem(source, Nothing), dest)


    End Function


#End Region

End Class
End Namespace
