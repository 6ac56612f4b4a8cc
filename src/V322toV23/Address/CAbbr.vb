' Converts address abbreviation data from V3.2.2 to V2.3 by going through V4.0. Each method first
' calls the V322toV40 converter and hands its result to the matching V40toV23 converter. The
' methods cover building a collection, moving a converted collection into an existing list, and
' converting a single entry. No state is kept between calls.
Imports DRADEVIO.bt.psa.v2

Namespace V322toV23.Address

    Public Class CAbbr
        ''' <summary>
        ''' コレクションをv3.2.2形式からv2.3形式に変換する。
        ''' </summary>
        ''' <param name="sourceList">v3.2.2元コレクション</param>
        ''' <returns>v2.3先コレクション</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection( _
                        ByVal sourceList As DataObjectV322.Device.Address.CAbbrCollection _
                        ) As DataObjectV23.Device.Address.CAbbrCollection

            Dim ret As DataObjectV23.Device.Address.CAbbrCollection

            Dim cabbr As DataObjectV40.Device.Address.CAbbrCollection

            ' The whole V3.2.2 collection is converted to V4.0 before the V2.3 collection is built
            ' from it.
            cabbr = V322toV40.Address.CAbbr.CreateCollection(sourceList)

            ' 情報のコピー
            ret = V40toV23.Address.CAbbr.CreateCollection(cabbr)

            Return ret
        End Function

        ''' <summary>
        ''' コレクションをv3.2.2形式からv2.3形式に変換する。
        ''' </summary>
        ''' <param name="sourceList">v3.2.2元コレクション</param>
        ''' <param name="destList">v2.3先コレクション</param>
        ''' <param name="intStartIndex">格納開始位置</param>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection _
            ( _
            ByVal sourceList As DataObjectV322.Device.Address.CAbbrCollection, _
            ByRef destList As DataObjectV23.Device.Address.CAbbrCollection, _
            ByVal intStartIndex As Integer _
            ) As Integer

            Dim cabbr As DataObjectV40.Device.Address.CAbbrCollection

            ' Every source entry is converted to V4.0 first. Only then does the V2.3 step place
            ' the entries in destList from intStartIndex, and its count is returned.
            cabbr = V322toV40.Address.CAbbr.CreateCollection(sourceList)

            ' 情報のコピー
            Return V40toV23.Address.CAbbr.MoveCollection(cabbr, destList, intStartIndex)
        End Function

        ''' <summary>
        ''' アイテムをv3.2.2形式からv2.3形式に変換する。
        ''' </summary>
        ''' <param name="source">v3.2.2元オブジェクト</param>
        ''' <param name="dest">v2.3先オブジェクト</param>
        ''' <remarks></remarks>
        Public Shared Function _
            ConvertItem _
            ( _
                ByVal source As DataObjectV322.Device.Address.CAbbr, _
                ByRef dest As DataObjectV23.Device.Address.CAbbr _
            ) As DataObjectV23.Device.Address.CAbbr
            Dim ret As DataObjectV23.Device.Address.CAbbr
            Dim fromCopy As DataObjectV40.Device.Address.CAbbr
            ' toCopy stays Nothing, so the V4.0 hop's result is taken from its return value.
            Dim toCopy As DataObjectV40.Device.Address.CAbbr = Nothing

            fromCopy = V322toV40.Address.CAbbr.ConvertItem(source, toCopy)

            ' The caller's ByRef dest goes straight to the V2.3 hop. Unlike in CWeeklyTimer, no
            ' object is created here when dest is Nothing.
            ret = V40toV23.Address.CAbbr.ConvertItem(fromCopy, dest)

            Return ret
        End Function

    End Class

End Namespace
