Option Strict On

Imports System.Collections.Generic
Imports System.Text

Imports DataObjectV322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports DataObjectV40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V322toV40.Address
    ''' <summary>
    ''' Converts program keys from V322 to V40 through the reflection transfer, with the edit flag
    ''' mapped separately.
    ''' </summary>
    Public Class CProgramKey
        ''' <summary>
        ''' Convert V322 to V40 with Program V322 Collection
        ''' </summary>
        ''' <param name="sourceList">The list of V322 program obj to convert</param>
        ''' <returns>The result list of V40 program obj</returns>
        Public Shared Function Convert(sourceList As DataObjectV322.Device.Address.CProgramKeyCollection) As DataObjectV40.Device.Address.CProgramKeyCollection
            Dim destList = New DataObjectV40.Device.Address.CProgramKeyCollection()
            For Each prOjb As DataObjectV322.Device.Address.CProgramKey In sourceList
                destList.Add(Convert(prOjb))
            Next
            Return destList
        End Function

        ''' <summary>
        ''' Convert V322 to V40 with CProgramKey
        ''' </summary>
        ''' <param name="source">The V322 program obj to convert</param>
        ''' <returns>The result V40 program obj</returns>
        Public Shared Function Convert(source As DataObjectV322.Device.Address.CProgramKey) As DataObjectV40.Device.Address.CProgramKey
            Dim dest = New DataObjectV40.Device.Address.CProgramKey()
            ' Defaults are set first, so any V40 field the transfer does not write keeps its
            ' default value.
            dest.SetDefault(True)
            Dim destObj As Object = dest

            ' '' Transfer value from v322 object to latest object
            CTransferByReflection.Transfer(source, destObj)

            ' Set after the transfer so that the mapped V40 flag is the one that remains.
            dest.EditFlag = V322toV40.Common.CCommon.GetEditFlag(source.EditFlag)
            Return dest
        End Function
    End Class
End Namespace
