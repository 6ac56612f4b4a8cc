' Converts recovery abbreviated-address entries from DataObjectV401 objects to DataObject objects.
' It chains three existing converters in turn: V401toV30, then V30toV23, then V23toV20. Each
' method only composes these stages and adds no field logic of its own.
Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DataObject = DRADEVIO.bt.psa.v2.DataObject
Imports DataObjectV23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports DataObjectV30 = DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V401toV20.Address
    '2013/06/26 追加----------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' リカバリ用 略称宛先を変換するクラスです。
    ''' </summary>
    Public Class CAbbr

        ''' <summary>
        ''' リカバリ用略称宛先を変換するクラスです
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV401.Device.Address.CAbbrCollection) As DataObject.Device.Address.CAbbrCollection
            ' Two intermediate collections are built in full before the last stage creates the
            ' returned collection.
            Dim tmp_v30 As DataObjectV23.Device.Address.CAbbrCollection = V30toV23.Address.CAbbr.CreateCollection(V401toV30.Address.CAbbr.CreateCollection(sourceList))
            Return V23toV20.Address.CAbbr.CreateCollection(tmp_v30)
        End Function

        ''' <summary>
        ''' リカバリ用略称宛先情報の変換クラスです
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV401.Device.Address.CAbbrCollection, ByRef destList As DataObject.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            ' The whole source list is first converted into an intermediate DataObjectV23
            ' collection. Only the last stage writes into destList from intStartIndex, and its
            ' count is returned unchanged.
            Dim tmp_v30 As DataObjectV23.Device.Address.CAbbrCollection = V30toV23.Address.CAbbr.CreateCollection(V401toV30.Address.CAbbr.CreateCollection(sourceList))
            Return V23toV20.Address.CAbbr.MoveCollection(tmp_v30, destList, intStartIndex)
        End Function


        ''' <summary>
        ''' リカバリ用略称宛先変換クラス
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV401.Device.Address.CAbbr, ByRef dest As DataObject.Device.Address.CAbbr) As DataObject.Device.Address.CAbbr
            ' Each intermediate stage creates a fresh object, and only the final stage receives
            ' the caller's dest.
            Dim tmp_v30 As DataObjectV30.Device.Address.CAbbr = V401toV30.Address.CAbbr.ConvertItem(source, Nothing)
            Dim tmp_V20 As DataObjectV23.Device.Address.CAbbr = V30toV23.Address.CAbbr.ConvertItem(tmp_v30, Nothing)
            Return V23toV20.Address.CAbbr.ConvertItem(tmp_V20, dest)
        End Function

    End Class
    '-------------------------------------------------------------------------------------------------------------------------------
End Namespace
