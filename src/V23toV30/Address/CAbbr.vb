Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address

Imports ConvV23 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.Address.CAbbr

Namespace V23toV30.Address
	''' <summary>
	''' CAbbr ConvertClass
	''' </summary>
	Public Class CAbbr
		''' <summary>
		''' コレクション変換
		''' </summary>
		''' <param name="sourceList"></param>
		''' <returns></returns>
		Public Shared Function CreateCollection(sourceList As DefV23.CAbbrCollection) As DefV30.CAbbrCollection

			' This class adds no logic of its own. All conversion is done by the class of the same
			' name in the V30 converter library.
			Return ConvV23.CreateCollection(sourceList)

		End Function

		''' <summary>
		''' コレクション変換(マージ)
		''' </summary>
		''' <param name="sourceList"></param>
		''' <param name="destList"></param>
		''' <returns></returns>
		Public Shared Function MoveCollection(sourceList As DefV23.CAbbrCollection, ByRef destList As DefV30.CAbbrCollection, intStartIndex As Integer) As Integer

			' The arguments are forwarded unchanged, including intStartIndex. The returned Integer
			' comes straight from the delegate.
			Return ConvV23.MoveCollection(sourceList, destList, intStartIndex)
		End Function

		''' <summary>
		''' アイテム変換
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertItem(source As DefV23.CAbbr, ByRef dest As DefV30.CAbbr) As DefV30.CAbbr
            ' The item conversion is forwarded unchanged to the V30 library.
            Return ConvV23.ConvertItem(source, dest)
		End Function

	End Class
End Namespace
