''' <summary>
''' Holds shared references to the workbook object and the Лист1 worksheet so other code can reach
''' them. Each setter stores the value while its field is still Nothing and throws
''' NotSupportedException once the field holds an instance.
''' </summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend NotInheritable Class Globals

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared _ThisWorkbook As MegaShop.ThisWorkbook

    Private Shared _Лист1 As MegaShop.Лист1

    Friend Shared Property ThisWorkbook() As MegaShop.ThisWorkbook
        Get
            Return _ThisWorkbook
        End Get
        Set(ByVal value As MegaShop.ThisWorkbook)
            ' Only the first non-Nothing assignment sticks; a second Initialize of the sheet fails
            ' here.
            If (_ThisWorkbook Is Nothing) Then
                _ThisWorkbook = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property

    Friend Shared Property Лист1() As MegaShop.Лист1
        Get
            Return _Лист1
        End Get
        Set(ByVal value As MegaShop.Лист1)
            If (_Лист1 Is Nothing) Then
                _Лист1 = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property
End Class
