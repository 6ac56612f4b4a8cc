' Converts abbreviated-address, group-address and program-key data from the V322 model to the V31
' model. Most methods work in two stages: the V322 data is first turned into the V40 model by the
' V322toV40 converters. That intermediate result is then passed to the matching V40toV31
' converter. The two Convert overloads of CAbbr are the exception: they skip the intermediate
' model and copy members by reflection. None of the classes keep state.
Imports System.Text
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV40
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV31
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V322toV31.Address

	Public Class CAbbr

#Region "リスト変換"

	''' <summary>
	''' リスト変換
	''' </summary>
	''' <param name="sourceList"></param>
	''' <returns>生成されたコレクション</returns>
	''' <remarks></remarks>
	Public Shared Function CreateCollection(ByVal sourceList As V322.Device.Address.CAbbrCollection) As V31.Device.Address.CAbbrCollection
	    Dim buff As V40.Device.Address.CAbbrCollection

	    ' The intermediate V40 collection lives only for this call; the returned V31 collection
	    ' comes entirely from the second stage.
	    buff = DataConvertV401.UnityToUnity.V322toV40.Address.CAbbr.CreateCollection(sourceList)

	    Return DataConvertV401.UnityToUnity.V40toV31.Address.CAbbr.CreateCollection(buff)
	End Function

	''' <summary>
	''' リスト変換
	''' </summary>
	''' <param name="sourceList"></param>
	''' <param name="destList"></param>
	''' <param name="intStartIndex"></param>
	''' <returns>移し変えられた数量</returns>
	''' <remarks></remarks>
	Public Shared Function MoveCollection(ByVal sourceList As V322.Device.Address.CAbbrCollection, ByRef destList As V31.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
	    Dim buff As V40.Device.Address.CAbbrCollection

	    ' The whole source list is converted to V40 first. The slot selection and the returned
	    ' count are then decided by the V40toV31 move against destList and intStartIndex.
	    buff = DataConvertV401.UnityToUnity.V322toV40.Address.CAbbr.CreateCollection(sourceList)

	    Return DataConvertV401.UnityToUnity.V40toV31.Address.CAbbr.MoveCollection(buff, destList, intStartIndex)
	End Function

	''' <summary>
	''' レコード変換
	''' </summary>
	''' <param name="source"></param>
	''' <param name="dest"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function ConvertItem(ByVal source As V322.Device.Address.CAbbr, ByRef dest As V31.Device.Address.CAbbr) As V31.Device.Address.CAbbr
	    Dim buff As V40.Device.Address.CAbbr

	    ' A fresh V40 record is always built. dest is passed on by reference, so whatever the
	    ' second stage does with it reaches the caller.
	    buff = DataConvertV401.UnityToUnity.V322toV40.Address.CAbbr.ConvertItem(source, Nothing)

	    Return DataConvertV401.UnityToUnity.V40toV31.Address.CAbbr.ConvertItem(buff, dest)
	End Function

	''' <summary>
	''' リスト変換
	''' </summary>
	''' <param name="sourceList"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Convert(ByVal sourceList As V322.Device.Address.CAbbrCollection) As V31.Device.Address.CAbbrCollection
	    ' Adds one V31 entry per source record in the same order, using the single-record overload
	    ' below rather than the V40 route.
	    Dim destList As New V31.Device.Address.CAbbrCollection
	    For Each source As V322.Device.Address.CAbbr In sourceList
		destList.Add(Convert(source))
	    Next

	    Return destList
	End Function

	''' <summary>
	''' レコード変換
	''' </summary>
	''' <param name="source"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Convert(ByVal source As V322.Device.Address.CAbbr) As V31.Device.Address.CAbbr
	    Dim dest As New V31.Device.Address.CAbbr
	    ' SetDefault(True) runs before the transfer, so members the transfer leaves alone keep
	    ' their default values.
	    dest.SetDefault(True)
	    CTransferByReflection.Transfer(source, CObj(dest))

	    ' This is set after the transfer, so the mapped edit flag replaces whatever value the
	    ' transfer left in EditFlag.
	    dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

	    Return dest
	End Function

#End Region

    End Class

    Public Class CGroupAbbr

#Region "グループアドレス系変換"

	''' <summary>
	''' リスト変換
	''' </summary>
	''' <param name="sourceList"></param>
	''' <returns></returns>
	''' <remarks></remarks>
        Public Shared Function Convert(ByVal sourceList As V322.Device.Address.CGroupAbbrCollection) As V31.Device.Address.CGroupAbbrCollection
	    Dim buff As New V40.Device.Address.CGroupAbbrCollection
	    Dim dest As V31.Device.Address.CGroupAbbrCollection

	    ' Group addresses always go through the V40 model, for a list and a single record alike;
	    ' no default setup or reflection copy is done here.
	    buff = DataConvertV401.UnityToUnity.V322toV40.Address.CGroupAbbr.Convert(sourceList)
	    dest = DataConvertV401.UnityToUnity.V40toV31.Address.CGroupAbbr.Convert(buff)

	    Return dest
        End Function

        Public Shared Function Convert(ByVal source As V322.Device.Address.CGroupAbbr) As V31.Device.Address.CGroupAbbr
            Dim dest As V31.Device.Address.CGroupAbbr
            Dim buff As V40.Device.Address.CGroupAbbr

            buff = DataConvertV401.UnityToUnity.V322toV40.Address.CGroupAbbr.Convert(source)
            dest = DataConvertV401.UnityToUnity.V40toV31.Address.CGroupAbbr.Convert(buff)

            Return dest
        End Function

#End Region

    End Class

    Public Class CProgramKey

#Region "プログラムキー 変換"

	''' <summary>
	''' リスト変換
	''' </summary>
	''' <param name="sourceList"></param>
	''' <returns></returns>
	''' <remarks></remarks>
        Public Shared Function Convert(ByVal sourceList As V322.Device.Address.CProgramKeyCollection) As V31.Device.Address.CProgramKeyCollection
            Dim destList As V31.Device.Address.CProgramKeyCollection
            Dim buff As New V40.Device.Address.CProgramKeyCollection

            ' Program keys follow the same two-stage path through V40 as group addresses.
            buff = DataConvertV401.UnityToUnity.V322toV40.Address.CProgramKey.Convert(sourceList)
            destList = DataConvertV401.UnityToUnity.V40toV31.Address.CProgramKey.Convert(buff)

            Return destList

        End Function

	''' <summary>
	''' レコード変換
	''' </summary>
	''' <param name="source"></param>
	''' <returns></returns>
	''' <remarks></remarks>
        Public Shared Function Convert(ByVal source As V322.Device.Address.CProgramKey) As V31.Device.Address.CProgramKey
            Dim dest As V31.Device.Address.CProgramKey
            Dim buff As V40.Device.Address.CProgramKey

            buff = DataConvertV401.UnityToUnity.V322toV40.Address.CProgramKey.Convert(source)
            dest = DataConvertV401.UnityToUnity.V40toV31.Address.CProgramKey.Convert(buff)

	    Return dest

	End Function

#End Region

    End Class

End Namespace
