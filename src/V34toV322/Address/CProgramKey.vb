#Region " Option / Imports "
Option Explicit On
Option Strict On

Imports KM = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV322.Common.CCommon

#End Region

Namespace V34toV322.Address

    ' *********************************************************************************
    '  アドレス帳 プログラムキー 品名変換クラス
    '	[Ver]
    '		Ver.01  2012.11.09  DataConvertV322(2.3.3)から流用
    ' *********************************************************************************

    Public Class CProgramKey

        ''' <summary>
        ''' コレクション品名の新機能 (V34) の旧機能  (V32) への変換
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns>引数 sourceList を コレクション品名の新機能 (V34) の旧機能  (V32) クラスへ変換した値</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal sourceList As DataObjectV34.Device.Address.CProgramKeyCollection) _
        As DataObjectV322.Device.Address.CProgramKeyCollection

            ' One converted item per source item, in the same order, with no filtering.
            Dim resultList As New DataObjectV322.Device.Address.CProgramKeyCollection

            For Each source As DataObjectV34.Device.Address.CProgramKey In sourceList
                resultList.Add(Convert(source))
            Next

            Return resultList

        End Function

        ''' <summary>
        ''' 品名の新機能 (V34) の旧機能 (V32) への変換
        ''' </summary>
        ''' <param name="source">新機能 (V34)</param>
        ''' <returns>新機能 (V34) を旧機能 (V32) クラスへ変換した値</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal source As DataObjectV34.Device.Address.CProgramKey) As DataObjectV322.Device.Address.CProgramKey

            Dim objDest As Object
            Dim dest As New DataObjectV322.Device.Address.CProgramKey
            dest.SetDefault(True)

            ' objDest refers to the same object as dest, so whatever the transfer writes through
            ' it is visible through dest. EditFlag is set after the transfer so the mapped value
            ' is the one kept.
            objDest = dest
            CTransferByReflection.Transfer(source, objDest)
            dest.EditFlag = KM.GetEditFlag(source.EditFlag)
            Return dest

        End Function

    End Class


End Namespace
