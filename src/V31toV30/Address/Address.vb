' Converts version 3.1 address data to version 3.0: abbreviated entries, abbreviated groups and
' program keys. Most methods pass their arguments unchanged to the same-named class under
' DataConvertV31.UnityToUnity.V31toV30.Address and return its result. CAbbr also has its own
' Convert overloads. The list overload calls the single-item overload for each entry. The
' single-item overload builds a defaulted V3.0 object, transfers the source into it and then sets
' its edit flag. No state is kept between calls.
Imports System
Imports DRADEVIO.bt.psa.v3

Namespace V31toV30.Address
#Region "Abbr"
    ''' <summary>
    ''' <para>');GetAbbr
    ''' GCZbh')`</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAbbr
        ''' <summary>
        ''' <para>');Mo
    ''' żGCZbhX¬')`</para>
        ''' </summary>
        ''' <param name="sourceList">');Kb
    ''' (n'GCZbhXg')`</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection( _
         ByVal sourceList As DataObjectV31.Device.Address.CAbbrCollection _
        ) As DataObjectV30.Device.Address.CAbbrCollection
            ' Forwards to the library CAbbr.CreateCollection, and the collection returned is
            ' whatever that method builds.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Address.CAbbr.CreateCollection(sourceList)
        End Function

        ''' <summary>
        ''' <para>');MoveCollection
    ''' 
    ''' L[GCZbhXgÉÝèipú'S©ÂíOÂ'Q ï»sÂ'ÂêtO
    ''' ÒRîñx¡ÒRîñisú'Q§ó'ÂxisúRîñtOGeItemjw¨ú¡ÒRã'j')`</para>
        ''' </summary>
        ''' <param name="sourceList">');Kb
    ''' (n'V3.1 L[GCZbhXg')`</param>
        ''' <param name="destList">');Kú
    ''' C3.0 L[GCZbhXg')`</param>
        ''' <param name="intStartIndex">');ÒRîñ¡ÒójC³
    ''' C³fbNX')`</param>
        ''' <returns>');RîñC³¬÷
    ''' C³êÒRîñð¨ú¡ÒΩAC'')` 
     ''' </returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection( _
         ByVal sourceList As DataObjectV31.Device.Address.CAbbrCollection, _
         ByRef destList As DataObjectV30.Device.Address.CAbbrCollection, _
         ByVal intStartIndex As Integer _
        ) As Integer
            ' destList is passed on ByRef, so a collection assigned by the library reaches the
            ' caller. The returned count comes straight from the library call.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Address.CAbbr.MoveCollection(sourceList, destList, intStartIndex)
        End Function

        ''' <summary>
        ''' <para>');ConvertItem
    ''' 
    ''' G\[XIuWFNgðVIuWFNgÉ¬·')`</para>
        ''' </summary>
        ''' <param name="source">');Kb
    ''' (n'V3.1 GCZbh')`</param>
        ''' <param name="dest">');K	pf[^
    ''' (n/oÄp'V3.0 GCZbh')`</param>
        ''' <returns>');¬ãÌV3.0GCZbh')`</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem( _
         ByVal source As DataObjectV31.Device.Address.CAbbr, _
         ByRef dest As DataObjectV30.Device.Address.CAbbr _
        ) As DataObjectV30.Device.Address.CAbbr
            ' dest is ByRef here and in the forwarded call, so any object the library creates for
            ' it is seen by the caller.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Address.CAbbr.ConvertItem(source, dest)
        End Function

        ''' <summary>
        ''' <para>');Convert
    ''' 
    ''' V3.1GCZbhXgðV3.0GCZbhXgÉ¬·')`</para>
        ''' </summary>
        ''' <param name="sourceList">');Kb
    ''' (n'V3.1GCZbhXg')`</param>
        ''' <returns>');¬ãÌV3.0GCZbhXg')`</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
         ByVal sourceList As DataObjectV31.Device.Address.CAbbrCollection _
        ) As DataObjectV30.Device.Address.CAbbrCollection
            ' Builds a new collection holding one converted entry per source entry, in source
            ' order. An empty source gives an empty collection.
            Dim returnList As New DataObjectV30.Device.Address.CAbbrCollection

            For Each itemOrg As DataObjectV31.Device.Address.CAbbr In sourceList
                ' Because itemOrg is a single CAbbr, this call resolves to the single-item Convert
                ' overload below.
                returnList.Add(Convert(itemOrg))
            Next
            Return returnList
        End Function

        ''' <summary>
        ''' <para>');Convert
    ''' 
    ''' V3.1GCZbhðV3.0GCZbhÉ¬·')`</para>
        ''' </summary>
        ''' <param name="source">');Kb
    ''' (n'V3.1GCZbh')`</param>
        ''' <returns>');¬ãÌV3.0GCZbh')`</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
         ByVal source As DataObjectV31.Device.Address.CAbbr _
        ) As DataObjectV30.Device.Address.CAbbr
            Dim dest As New DataObjectV30.Device.Address.CAbbr
            ' Defaults are applied first, so any member the transfer does not write keeps its
            ' default value.
            dest.SetDefault(True)
            ' CObj passes the new object as Object but it is the same instance, so values written
            ' by Transfer end up in dest.
            CTransferByReflection.Transfer(source, CObj(dest))
            ' The edit flag is set after the transfer. It therefore holds the value mapped from
            ' the source flag by the GetEditFlag helper under v4.DataConvertV401, whatever the
            ' transfer left there.
            dest.EditFlag = v4.DataConvertV401.UnityToUnity.V31toV30.Common.CCommon.GetEditFlag(source.EditFlag)
            Return dest
        End Function

    End Class
#End Region

#Region "Sbv"
    ''' <summary>
    ''' <para>');GetGroupAbbr
    ''' GCZbhO[vûl')`</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CGroupAbbr
        ''' <summary>
        ''' <para>');Convert
    ''' 
    ''' V3.1GCZbhO[vXgðV3.0GCZbhO[vXgÉ¬·')`</para>
        ''' </summary>
        ''' <param name="sourceList">');Kb
    ''' (n'V3.1GCZbhO[vXg')`</param>
        ''' <returns>');¬ãÌV3.0GCZbhO[vXg')`</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
         ByVal sourceList As DataObjectV31.Device.Address.CGroupAbbrCollection _
        ) As DataObjectV30.Device.Address.CGroupAbbrCollection
            ' Forwards the whole group list to the library conversion; no field mapping happens in
            ' this class.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Address.CGroupAbbr.Convert(sourceList)
        End Function

        ''' <summary>
        ''' <para>');Convert
    ''' 
    ''' V3.1GCZbhO[vðV3.0GCZbhO[vÉ¬·')`</para>
        ''' </summary>
        ''' <param name="source">');Kb
    ''' (n'V3.1GCZbhO[v')`</param>
        ''' <returns>');¬ãÌV3.0GCZbhO[v')`</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
         ByVal source As DataObjectV31.Device.Address.CGroupAbbr _
        ) As DataObjectV30.Device.Address.CGroupAbbr
            ' Single-group counterpart of the list conversion, also forwarded unchanged.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Address.CGroupAbbr.Convert(source)
        End Function

    End Class
#End Region

#Region "v0\L["
    ''' <summary>
    ''' <para>');GetProgramKey
    ''' L[GCZbhooft')`</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CProgramKey
        ''' <summary>
        ''' <para>');Convert
    ''' 
    ''' V3.1L[GCZbhXgðV3.0L[GCZbhXgÉ¬·')`</para>
        ''' </summary>
        ''' <param name="sourceList">');Kb
    ''' (n'V3.1L[GCZbhXg')`</param>
        ''' <returns>');¬ãÌV3.0L[GCZbhXg')`</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
         ByVal sourceList As DataObjectV31.Device.Address.CProgramKeyCollection _
        ) As DataObjectV30.Device.Address.CProgramKeyCollection
            ' Forwards the program-key list to the library conversion, which builds the V3.0
            ' collection.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Address.CProgramKey.Convert(sourceList)
        End Function

        ''' <summary>
        ''' <para>');Convert
    ''' 
    ''' V3.1L[GCZbhðV3.0L[GCZbhÉ¬·')`</para>
        ''' </summary>
        ''' <param name="source">');Kb
    ''' (n'V3.1L[GCZbh')`</param>
        ''' <returns>');¬ãÌV3.0L[GCZbh')`</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert( _
         ByVal source As DataObjectV31.Device.Address.CProgramKey _
        ) As DataObjectV30.Device.Address.CProgramKey
            ' Single program-key counterpart, forwarded the same way.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Address.CProgramKey.Convert(source)
        End Function

    End Class
#End Region

End Namespace
