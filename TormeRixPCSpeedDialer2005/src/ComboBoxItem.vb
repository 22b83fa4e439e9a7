''' <summary>
''' One entry of a key list: bound by name as DisplayMember and ValueMember.
''' </summary>
Public Class ComboBoxItem

    Private _itemName As String
    Private _itemValue As Integer

    Public Property ItemName() As String
        Get
            Return Me._itemName
        End Get
        Set(ByVal Value As String)
            Me._itemName = Value
        End Set
    End Property

    Public Property ItemValue() As Integer
        Get
            Return Me._itemValue
        End Get
        Set(ByVal Value As Integer)
            Me._itemValue = Value
        End Set
    End Property

End Class
