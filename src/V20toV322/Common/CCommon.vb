Imports no322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports no20 = DRADEVIO.bt.psa.v2.DataObject.Device.Common

Namespace V20toV322.Common
    ''' <summary>
    ''' Holds a shared conversion from the v2 device edit-flag enum to its v3.22 counterpart, usable
    ''' without an instance.
    ''' </summary>
    Public Class CCommon



        ''' <summary>
        ''' 編集状態を取得
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As no20.CEnumDefine.EEditFlag) As no322.CEnumDefine.EEditFlag
            ' Starts at the v3.22 enum's zero value, so any v2 flag that matches no Case below is
            ' returned as that default instead of raising an error.
            Dim intResult As no322.CEnumDefine.EEditFlag
            ' Each v2 member is matched by name and mapped to the v3.22 member of the same name,
            ' so the result stays right even if the two enums number their members differently.
            Select Case objEditFlag
                Case no20.CEnumDefine.EEditFlag.EnableCurrentScreen
                    intResult = no322.CEnumDefine.EEditFlag.EnableCurrentScreen
                Case no20.CEnumDefine.EEditFlag.DisableAll
                    intResult = no322.CEnumDefine.EEditFlag.DisableAll
                Case no20.CEnumDefine.EEditFlag.DisableCurrentScreen
                    intResult = no322.CEnumDefine.EEditFlag.DisableCurrentScreen
                Case no20.CEnumDefine.EEditFlag.DisableTopScreen
                    intResult = no322.CEnumDefine.EEditFlag.DisableTopScreen
                Case no20.CEnumDefine.EEditFlag.Hide
                    intResult = no322.CEnumDefine.EEditFlag.Hide
                Case no20.CEnumDefine.EEditFlag.ShowWithoutGray
                    intResult = no322.CEnumDefine.EEditFlag.ShowWithoutGray
                Case no20.CEnumDefine.EEditFlag.Gray
                    intResult = no322.CEnumDefine.EEditFlag.Gray
            End Select
            Return intResult
        End Function


    End Class
End Namespace
