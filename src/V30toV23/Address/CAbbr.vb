' Makes V30-to-V23 address-book conversion available in this namespace by forwarding each call,
' with its arguments unchanged, to the same-named CAbbr converter in the v3 DataConvertV30
' UnityToUnity V30toV23 Address namespace. No logic or state lives here; results, counts and the
' handling of a Nothing dest all come from that converter.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30

Namespace V30toV23.Address
Public Class CAbbr

    ''' <summary>
    ''' Builds a V23 address-book collection from a V30 one by delegation, and the new collection
    ''' comes from the v3 converter.
    ''' </summary>
    Public Overloads Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Address.CAbbr.CreateCollection(sourceList)
    End Function

    ''' <summary>
    ''' 宛先コレクション型にアドレス帳を移行する
    ''' </summary>
    ''' <param name="sourceList">移行するコレクション型</param>
    ''' <param name="destList">移行先のコレクション型</param>
    ''' <param name="intStartIndex">移行先コレクションの書き込み開始インデックス</param>
    ''' <returns>移行した件数</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection, ByRef destList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
        ' The returned count is the v3 converter's, passed back unchanged.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Address.CAbbr.MoveCollection(sourceList, destList, intStartIndex)
    End Function

    ''' <summary>
    ''' アドレス帳オブジェクトを変換するメソッド
    ''' </summary>
    ''' <param name="source">変換元のアドレス帳オブジェクト</param>
    ''' <param name="dest">変換先のアドレス帳オブジェクト</param>
    Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr
        ' dest is handed on as the same variable, so the v3 converter decides whether the caller's
        ' object is filled or replaced.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Address.CAbbr.ConvertItem(source, dest)
    End Function

End Class
End Namespace
