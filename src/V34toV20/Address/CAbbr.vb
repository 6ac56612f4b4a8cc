' Converts abbreviated address book entries from V3.4 down to V2.0 by chaining three single-step
' converters: V3.4 to V3.0, V3.0 to V2.3 and V2.3 to V2.0. Each method feeds the result of one
' step into the next. The handling of edit flags, indexes and Nothing therefore comes from those
' step converters.
Imports DRADEVIO.bt.psa.v2

Namespace V34toV20.Address
    ''' <summary>
    ''' アドレス帳 短縮の個別データ型変換
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAbbr
        ''' <summary>リストの新規作成</summary>
        ''' <param name="sourceList">[INP]変換元リスト</param>
        ''' <returns>変換後リスト</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection) _
                            As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection

            ' 戻りは一つ後のバージョンのリストとなる
            Dim objV30List As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection
            ' A complete intermediate list is built at each version, so every source entry passes
            ' through all three steps before the final V2.0 list is returned.
            Dim objV23List As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection
            Dim objV20List As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection
            objV30List = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Address.CAbbr.CreateCollection(sourceList)
            objV23List = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.CreateCollection(objV30List)
            objV20List = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.CreateCollection(objV23List)
            Return objV20List
        End Function

        ''' <summary>編集フラグがオンのもののみ指定インデックス以降に移送する</summary>
        ''' <param name="sourceList">[INP]変換元リスト</param>
        ''' <param name="destList">[I/O]変換先リスト</param>
        ''' <param name="intStartIndex">[I/O]移送を開始するインデックス</param>
        ''' <returns>対象数</returns>
        ''' <remarks>編集フラグが追加か更新のもの([1]か[2])を、変換先リストの指定インデックス以降に移送します。<br></br>
        ''' 変換先リストの要素数を超えるときは、超えた分について変換先のインデックスは返されません。
        ''' </remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection, _
                                                ByRef destList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection, _
                                                ByVal intStartIndex As Integer) _
                            As Integer

            ' 一つ後のバージョンへ変換する
            Dim objV30List As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection
            ' The whole source list is converted to V2.3 first, including entries that will not be
            ' moved. The V2.3-to-V2.0 MoveCollection chooses entries by edit flag and places them
            ' from intStartIndex, and its count is returned unchanged.
            Dim objV23List As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection
            objV30List = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Address.CAbbr.CreateCollection(sourceList)
            objV23List = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.CreateCollection(objV30List)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.MoveCollection(objV23List, destList, intStartIndex)
        End Function

        ''' <summary>
        ''' アドレス帳 短縮の変換
        ''' </summary>
        ''' <param name="source">[INP]変換元データ</param>
        ''' <param name="dest">[I/O]変換先データ</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem( _
            ByVal source As DataObjectV34.Device.Address.CAbbr, _
            ByRef dest As DataObject.Device.Address.CAbbr) As DataObject.Device.Address.CAbbr

            ' The intermediate destinations are passed as Nothing, so the first two steps get no
            ' existing object to write into. Only the last step gets the caller's dest, which is
            ' passed on by reference.
            Dim objV30Dist As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr = Nothing
            Dim objV23Dist As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr = Nothing
            Dim objV30Result As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr
            Dim objV23Result As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr

            '1つ後のバージョンへ変換
            objV30Result = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Address.CAbbr.ConvertItem(source, objV30Dist)
            objV23Result = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.ConvertItem(objV30Result, objV23Dist)
            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.ConvertItem(objV23Result, dest)
        End Function
    End Class
End Namespace
