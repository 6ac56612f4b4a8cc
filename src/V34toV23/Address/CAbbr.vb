' Converts address abbreviation entries from version 3.4 to version 2.3 types by chaining a
' V34toV30 converter into a V30toV23 converter. The inner call runs first, and its return value
' becomes the outer call's source.
Imports DataObjectV23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports DataObjectV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V401 = DRADEVIO.bt.psa.v4.DataConvertV401

Namespace V34toV23.Address
	Public Class CAbbr
		Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection) As DataObjectV23.Device.Address.CAbbrCollection
			Return V401.UnityToUnity.V30toV23.Address.CAbbr.CreateCollection(UnityToUnity.V34toV30.Address.CAbbr.CreateCollection(sourceList))
		End Function

		''' <summary>
		''' The first stage only calls CreateCollection. The V30toV23 MoveCollection alone writes
		''' into destList from intStartIndex, and its Integer result is returned unchanged.
		''' </summary>
		Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection, _
					  ByRef destList As DataObjectV23.Device.Address.CAbbrCollection, _
					  ByVal intStartIndex As Integer) As Integer
			Return UnityToUnity.V30toV23.Address.CAbbr.MoveCollection(UnityToUnity.V34toV30.Address.CAbbr.CreateCollection(sourceList), destList, intStartIndex)
		End Function
		Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.Address.CAbbr, _
									   ByRef dest As DataObjectV23.Device.Address.CAbbr) As DataObjectV23.Device.Address.CAbbr
			' Passed as Nothing, so the first stage gets no destination; the caller's dest is
			' forwarded only to the V30toV23 stage.
			Dim dest_v30 As DataObjectV30.Device.Address.CAbbr = Nothing
			Return UnityToUnity.V30toV23.Address.CAbbr.ConvertItem(UnityToUnity.V34toV30.Address.CAbbr.ConvertItem(source, dest_v30), dest)
		End Function
	End Class
End Namespace
