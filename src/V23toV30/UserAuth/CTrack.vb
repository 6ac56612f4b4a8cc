Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth

Imports ConvV23 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.UserAuth.CTrack

Namespace V23toV30.UserAuth
	''' <summary>
	''' CTrack ConvertClass
	''' </summary>
	Public Class CTrack
		''' <summary>
		''' コレクション変換
		''' </summary>
		''' <param name="sourceList"></param>
		''' <returns></returns>
		Public Shared Function CreateCollection(sourceList As DefV23.CTrackInfoCollection) As DefV30.CTrackInfoCollection

            ' This is the V23→V30 step that the V20toV40 chain calls. The delegate creates a new
            ' V30 collection.
            Return ConvV23.CreateCollection(sourceList)

		End Function

		''' <summary>
		''' コレクション変換(マージ)
		''' </summary>
		''' <param name="sourceList"></param>
		''' <param name="destList"></param>
		''' <returns></returns>
		Public Shared Function MoveCollection(sourceList As DefV23.CTrackInfoCollection, ByRef destList As DefV30.CTrackInfoCollection, intStartIndex As Integer) As Integer

            ' The merge position and the returned Integer both come from the V30 library
            ' unchanged.
            Return ConvV23.MoveCollection(sourceList, destList, intStartIndex)
		End Function

		''' <summary>
		''' アイテム変換
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertItem(source As DefV23.CTrackInfo, dest As DefV30.CTrackInfo) As DefV30.CTrackInfo

            ' dest is ByVal here, while the other converters take ByRef. Use the returned object.
            Return ConvV23.ConvertItem(source, dest)
		End Function


		''' <summary>
		''' TrackSetting コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertTrackSetting(source As DefV23.Parameter.CTrackSetting, ByRef dest As DefV30.Parameter.CTrackSetting) As DefV30.Parameter.CTrackSetting

            ' Called by the V20toV40 chain with Nothing as dest, so the delegate must handle a
            ' missing dest.
            Return ConvV23.ConvertTrackSetting(source, dest)
		End Function

		''' <summary>
		''' TypeCounter コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertTypeCounter(source As DefV23.Parameter.CTypeCounter, ByRef dest As DefV30.Parameter.CTypeCounter) As DefV30.Parameter.CTypeCounter

            ' Called with Nothing as dest by the V20toV40 chain. This is forwarded unchanged.
            Return ConvV23.ConvertTypeCounter(source, dest)
		End Function


		''' <summary>
		''' SizeCounter コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertSizeCounter(source As DefV23.Parameter.CSizeCounter, ByRef dest As DefV30.Parameter.CSizeCounter) As DefV30.Parameter.CSizeCounter

            ' Same as ConvertTypeCounter. It is called with Nothing as dest by the V20toV40 chain.
            Return ConvV23.ConvertSizeCounter(source, dest)
		End Function

	End Class
End Namespace
