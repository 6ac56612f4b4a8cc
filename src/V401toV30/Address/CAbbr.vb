' Converts CAbbr address entries from v4.01 to v3.0 in two different ways. The collection, move
' and item methods go through v3.1: they call the v4.01-to-v3.1 converter and then the
' v3.1-to-v3.0 one. The two Convert overloads map directly instead. The list overload calls the
' item overload for each element, and the item overload copies members by reflection onto a
' defaulted v3.0 object and then sets the edit flag.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V401toV30.Address
    Public Class CAbbr

#Region "Method"

        ''' <summary>
        ''' ƒ^ƒbƒv—pƒVƒ‡پ[ƒgƒJƒbƒgƒLپ[ƒRƒŒƒNƒVƒ‡ƒ“¶¬ˆ—
        ''' </summary>
        ''' <param name="sourceList">•ÏŠ·ŒªƒRƒŒƒNƒVƒ‡ƒ“——</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As V401.Device.Address.CAbbrCollection) _
         As V30.Device.Address.CAbbrCollection

            Dim dataObjV31 As V31.Device.Address.CAbbrCollection
            Dim dataObjV30 As V30.Device.Address.CAbbrCollection

            dataObjV31 = UnityToUnity.V401toV31.Address.CAbbr.CreateCollection(sourceList)
            ' The v3.1 collection only passes between the two hops; the v3.0 result of the second
            ' hop is returned.
            dataObjV30 = UnityToUnity.V31toV30.Address.CAbbr.CreateCollection(dataObjV31)

            Return dataObjV30

        End Function

        ''' <summary>
        ''' ƒ^ƒbƒv—pƒVƒ‡پ[ƒgƒJƒbƒgƒLپ[ƒRƒŒƒNƒVƒ‡ƒ““à—e“]‘—ˆ—
        ''' </summary>
        ''' <param name="sourceList">“]‘—ŒªƒRƒŒƒNƒVƒ‡ƒ“——</param>
        ''' <param name="destList">“]‘—‘پƒRƒŒƒNƒVƒ‡ƒ““à—p</param>
        ''' <param name="intStartIndex">“]‘—‘پ:Š—U“]‘—³â”</param>
        ''' <returns>“]‘—ŒXخبژw’è</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As V401.Device.Address.CAbbrCollection, ByRef destList As V30.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

            Dim dataObjV31 As V31.Device.Address.CAbbrCollection
            Dim index As Integer

            ' The whole source list is converted to v3.1 first. The v3.1-to-v3.0 move step then
            ' copies it into destList from intStartIndex, and its returned index is passed back as
            ' it is.
            dataObjV31 = UnityToUnity.V401toV31.Address.CAbbr.CreateCollection(sourceList)

            index = UnityToUnity.V31toV30.Address.CAbbr.MoveCollection(dataObjV31, destList, intStartIndex)

            Return index

        End Function

        ''' <summary>
        ''' ƒVƒ‡پ[ƒgƒJƒbƒgƒLپ[ƒ}ƒXپ[ƒAƒCƒeƒ€“]‘——p کAƒR[ƒۂ·‚é
        ''' </summary>
        ''' <param name="source">“]‘—’è‹`Œس</param>
        ''' <param name="dest">“]‘—’è‹`æ</param>
        ''' <returns></returns>
        Public Shared Function ConvertItem(ByVal source As V401.Device.Address.CAbbr, ByRef dest As V30.Device.Address.CAbbr) As V30.Device.Address.CAbbr

            Dim dataObjV31 As V31.Device.Address.CAbbr
            Dim dataObjV30 As V30.Device.Address.CAbbr

            ' Nothing is the v3.1 destination, so only the caller's dest reaches the second hop.
            dataObjV31 = UnityToUnity.V401toV31.Address.CAbbr.ConvertItem(source, Nothing)
            dataObjV30 = UnityToUnity.V31toV30.Address.CAbbr.ConvertItem(dataObjV31, dest)

            Return dataObjV30

        End Function

        ''' <summary>
		''' ƒVƒ‡پ[ƒgƒJƒbƒgƒLپ[ƒRƒŒƒNƒVƒ‡ƒ“ٹ‚½‚ء‚ؤV30‚©‚çV23‚ض‚ط‚ره‚ه‚ى‚¤‚به‚¢‚©‚È
		''' </summary>
		''' <param name="sourceList"></param>
		''' <returns></returns>
		''' <remarks></remarks>
        Public Shared Function Convert(ByVal sourceList As V401.Device.Address.CAbbrCollection) As V30.Device.Address.CAbbrCollection

            Dim destList As New V30.Device.Address.CAbbrCollection

            ' For Each calls the item overload below once per entry. An empty list therefore gives
            ' an empty v3.0 collection, and a Nothing list throws.
            For Each _work As V401.Device.Address.CAbbr In sourceList
                destList.Add(Convert(_work))
            Next

            Return destList

        End Function

        ''' <summary>
        ''' ƒVƒ‡پ[ƒgƒJƒbƒgƒLپ[ƒsƒbƒ`–ع“]‘—ˆ—
        ''' </summary>
        ''' <param name="source">“]‘—Œسƒfپ[ƒ^</param>
        ''' <returns></returns>
        ''' <remarks>strFileName‚جƒpƒXڈî•ٌ‚ح‚¸‚²,,,‚¢‚و‚¢‚à‚جپH</remarks>
        Public Shared Function Convert(ByVal source As V401.Device.Address.CAbbr) As V30.Device.Address.CAbbr

            Dim dest As New V30.Device.Address.CAbbr
            ' Defaults are set before the copy, so any member that Transfer leaves untouched keeps
            ' its default value.
            dest.SetDefault(True)
            CTransferByReflection.Transfer(source, CObj(dest))

            ' Set after the reflection copy, so the mapped edit flag replaces whatever Transfer
            ' put in EditFlag.
            dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

            Return dest

        End Function

#End Region

    End Class
End Namespace
