' Shared helper of the stand-ins in stubs/DataConvert, which stand in for the older converter
' assemblies: it builds an object of the target format version from the source object by
' property name. Strings are copied, enums are mapped by member name, and nested objects and list
' items are converted the same way.
Imports System.Collections

Namespace Stubs
    Public NotInheritable Class CMapByName

        ''' <summary>
        ''' Fills dest, or a new destType when dest is Nothing, from source and returns it.
        ''' </summary>
        Public Shared Function Fill(ByVal source As Object, ByVal dest As Object, ByVal destType As Type) As Object
            If source Is Nothing Then Return dest
            If destType.IsEnum Then
                Dim name As String = source.ToString()
                If [Enum].GetNames(destType).Contains(name, StringComparer.OrdinalIgnoreCase) Then Return [Enum].Parse(destType, name, True)
                Return Activator.CreateInstance(destType)
            End If
            If destType Is GetType(String) Then Return Convert.ToString(source)
            If destType.IsPrimitive Then
                If source.ToString() = "" Then Return Activator.CreateInstance(destType)
                ' text becomes a Boolean as the library's CCommon.ChengeBoolean does it: "0" is False, "1" is True
                If destType Is GetType(Boolean) AndAlso TypeOf source Is String Then Return CBool(source)
                Return Convert.ChangeType(source, destType)
            End If
            If dest Is Nothing Then dest = Activator.CreateInstance(destType)

            If TypeOf dest Is CollectionBase Then
                Dim itemType As Type = ItemTypeOf(destType)
                For Each item As Object In CType(source, IEnumerable)
                    CType(dest, IList).Add(Fill(item, Nothing, itemType))
                Next
                Return dest
            End If

            For Each destProp As Reflection.PropertyInfo In destType.GetProperties()
                If destProp.GetIndexParameters().Length > 0 Then Continue For
                Dim sourceProp As Reflection.PropertyInfo = source.GetType().GetProperty(destProp.Name)
                If sourceProp Is Nothing OrElse sourceProp.GetIndexParameters().Length > 0 Then Continue For
                Dim value As Object = sourceProp.GetValue(source)
                Dim current As Object = destProp.GetValue(dest)
                Dim propType As Type = destProp.PropertyType
                If current IsNot Nothing AndAlso value IsNot Nothing AndAlso Not (propType.IsEnum OrElse propType.IsPrimitive OrElse propType Is GetType(String)) Then
                    ' a nested object that the destination already holds is filled in place
                    Fill(value, current, propType)
                ElseIf destProp.CanWrite Then
                    destProp.SetValue(dest, Fill(value, Nothing, propType))
                End If
            Next
            Return dest
        End Function

        ''' <summary>
        ''' Writes the converted entries of sourceList into destList from intStartIndex on, over the
        ''' entries already there and then appended, and returns how many it wrote.
        ''' </summary>
        Public Shared Function Move(ByVal sourceList As IEnumerable, ByVal destList As IList, ByVal intStartIndex As Integer) As Integer
            Dim itemType As Type = ItemTypeOf(destList.GetType())
            Dim index As Integer = intStartIndex
            For Each item As Object In sourceList
                If index < destList.Count Then
                    destList(index) = Fill(item, destList(index), itemType)
                Else
                    destList.Add(Fill(item, Nothing, itemType))
                End If
                index += 1
            Next
            Return index - intStartIndex
        End Function

        ''' <summary>
        ''' The data objects' SetDefault: every text member becomes "", every other value member
        ''' its type's default, and, with blnWithChildren, every nested object and list a new one.
        ''' </summary>
        Public Shared Sub SetDefault(ByVal target As Object, ByVal blnWithChildren As Boolean)
            For Each prop As Reflection.PropertyInfo In target.GetType().GetProperties()
                If Not prop.CanWrite OrElse prop.GetIndexParameters().Length > 0 Then Continue For
                Dim propType As Type = prop.PropertyType
                If propType Is GetType(String) Then
                    prop.SetValue(target, "")
                ElseIf propType.IsValueType Then
                    prop.SetValue(target, Activator.CreateInstance(propType))
                ElseIf blnWithChildren Then
                    prop.SetValue(target, Activator.CreateInstance(propType))
                End If
            Next
        End Sub

        Private Shared Function ItemTypeOf(ByVal listType As Type) As Type
            Return listType.GetProperty("Item", New Type() {GetType(Integer)}).PropertyType
        End Function

    End Class
End Namespace
