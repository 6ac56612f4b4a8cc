Imports System.Reflection

' reflectionを使用して値を転記する

Public Class CTransferByReflection

    ''' <summary>
    ''' Reflectionを使用して値を転記する
    ''' </summary>
    ''' <param name="inSource"></param>
    ''' <param name="outTarget"></param>
    ''' <remarks></remarks>
    Public Shared Sub Transfer(ByVal inSource As Object, ByRef outTarget As Object)
        ' Copies each readable and writable target property from the source property of the
        ' same name. String targets get a text form, and a value of the same value type (a
        ' number, Boolean, date or enum) is assigned as it is. Both arguments must be
        ' non-Nothing, because GetType is called on each before any check.
        Dim oSrcValue As Object, oTgtValue As Object
        Dim oTgtPropInfo() As PropertyInfo, oTgtInfo As PropertyInfo
        Dim oSrcPropInfo As PropertyInfo, strValue As String
        Dim typeSource As Type
        Dim typeTarget As Type

        typeTarget = outTarget.GetType()

        typeSource = inSource.GetType()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   collectionの場合、setValueが実行できないので処理を抜ける
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        oTgtPropInfo = typeTarget.GetProperties
        ' Only the immediate base type is compared, by name, so a collection type that derives
        ' from CollectionBase further down the chain is still walked.
        If typeSource.BaseType.Name.Equals("CollectionBase") = True Then
            Exit Sub
        Else

            For Each oTgtInfo In oTgtPropInfo

                If (oTgtInfo.CanRead = True) AndAlso (oTgtInfo.CanWrite = True) AndAlso (oTgtInfo.GetIndexParameters().Length = 0) Then

                    oSrcPropInfo = typeSource.GetProperty(oTgtInfo.Name)

                    ' property名が存在する場合
                    If oSrcPropInfo IsNot Nothing Then

                        ' Convert.ToString turns Nothing into an empty string, so String
                        ' targets are always overwritten. Other types become text, e.g. 5
                        ' becomes "5".
                        If (oTgtInfo.PropertyType.Name.Equals("String") = True) Then
                            strValue = Convert.ToString(oSrcPropInfo.GetValue(inSource, Nothing))
                            oTgtInfo.SetValue(outTarget, strValue, Nothing)

                        Else
                            ' Other objects are not assigned here. The existing target
                            ' instance is filled in place by recursion, so the target must
                            ' already hold an object.
                            oSrcValue = oSrcPropInfo.GetValue(inSource, Nothing)
                            oTgtValue = oTgtInfo.GetValue(outTarget, Nothing)

                            ' いずれかの値がnothingの場合はcontinue
                            If (oSrcValue Is Nothing) OrElse (oTgtValue Is Nothing) Then
                                ' When either side is Nothing the target property is left as
                                ' it was.
                                Continue For
                            ElseIf oTgtInfo.PropertyType.IsValueType AndAlso oTgtInfo.PropertyType Is oSrcPropInfo.PropertyType Then
                                oTgtInfo.SetValue(outTarget, oSrcValue, Nothing)
                            Else

                                ' 再帰
                                Transfer(oSrcValue, oTgtValue)
                            End If

                        End If

                    End If
                End If
            Next

        End If
    End Sub
End Class
