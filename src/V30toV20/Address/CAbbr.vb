' Converts address-book entry objects from the V30 layout down to V20 by stepping through V23.
' Each method passes its input to the V30toV23 converter of the v4 DataConvertV401 package. It
' then hands that result to the V23toV20 converter of the v2 DataConvertV23 package. No state is
' kept between calls, and the V23 intermediate never leaves the method. Building a new collection,
' moving entries into an existing one and converting a single entry all use this chain.
Imports DataObjectV30_Dev = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports DataObjectV20_Dev = DRADEVIO.bt.psa.v2.DataObject.Device
Imports DataObjectV23_Dev = DRADEVIO.bt.psa.v2.DataObjectV23.Device

Namespace V30toV20.Address

    ''' <summary>
    ''' アドレス帳個別情報
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class CAbbr

        '----------------------------------------------------
        'データクラス作成メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' アドレス帳個別情報のデータブジェクトをコピーし、新しい アドレス帳個別情報のデータブジェクトを作成する。
        ''' </summary>
        ''' <param name="sourceList">コピー元 アドレス帳個別情報のデータブジェクト</param>
        ''' <returns>作成した アドレス帳個別情報のデータブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV30_Dev.Address.CAbbrCollection) As DataObjectV20_Dev.Address.CAbbrCollection

            ' The V23 collection is built from the complete V30 list, and the V20 output is
            ' derived only from it.
            Dim objTemp As DataObjectV23_Dev.Address.CAbbrCollection
            Dim objRet As DataObjectV20_Dev.Address.CAbbrCollection

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.CreateCollection(sourceList)

            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.CreateCollection(objTemp)

            Return objRet

        End Function

        ''' <summary>
        ''' 指定された開始Indexから、データブジェクト数分、指定された別のアドレスコレクションへデータブジェクト 移動する。
        ''' </summary>
        ''' <param name="sourceList">元 アドレス帳個別情報のデータブジェクト</param>
        ''' <param name="destList">先 アドレスコレクションのデータブジェクト</param>
        ''' <param name="intStartIndex">開始Index</param>
        ''' <returns>CTLreturn:CTLreturn定数に準拠</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV30_Dev.Address.CAbbrCollection, ByRef destList As DataObjectV20_Dev.Address.CAbbrCollection, _
                                        ByVal intStartIndex As Integer) As Integer
            ' intStartIndex plays no part in the first stage: the entire sourceList is converted
            ' to V23, and the index, say 5, is passed unchanged to the V23toV20 MoveCollection,
            ' which applies it to that V23 copy.
            Dim objTemp As New DataObjectV23_Dev.Address.CAbbrCollection
            Dim ret_val As Integer

            ret_val = 0

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.CreateCollection(sourceList)

            'V20へ変換
            ret_val = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.MoveCollection(objTemp, destList, intStartIndex)


            ' The returned status is that of the V23toV20 MoveCollection alone.
            Return ret_val

        End Function

        '----------------------------------------------------
        'データクラス変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' アドレス帳個別情報のデータブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV30_Dev.Address.CAbbr, ByRef dest As DataObjectV20_Dev.Address.CAbbr) As DataObjectV20_Dev.Address.CAbbr
            ' objTemp2 is Nothing, so the first stage gets no existing V23 object; its returned
            ' objTemp1 is the only input to the V20 step, and the caller's dest is forwarded only
            ' to that second step.
            Dim objSrc As DataObjectV30_Dev.Address.CAbbr = source
            Dim objRet As DataObjectV20_Dev.Address.CAbbr
            Dim objTemp1 As DataObjectV23_Dev.Address.CAbbr
            Dim objTemp2 As DataObjectV23_Dev.Address.CAbbr = Nothing


            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.ConvertItem(objSrc, objTemp2)

            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.ConvertItem(objTemp1, dest)

            Return objRet
        End Function

    End Class

End Namespace
