''' <summary>
''' Holds a display title paired with one of five InsertAsOptionList values. The constructor sets
''' both fields, and the properties read and replace them without any checks.
''' </summary>
Public Class InsertAsComboBoxItem

#Region "Type Definition"
    Enum InsertAsOptionList
        SmallURL
        Thumbnail
        SquareThumbnail
        MedimumURL
        LargeURL
    End Enum
#End Region

#Region "Properties"
    Private _title As String
    Private _insertAs As InsertAsOptionList
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property
    Public Property InsertAs() As InsertAsOptionList
        Get
            Return _insertAs
        End Get
        Set(ByVal value As InsertAsOptionList)
            _insertAs = value
        End Set
    End Property
#End Region

    Public Sub New(ByVal Title As String, ByVal InsertAs As InsertAsComboBoxItem.InsertAsOptionList)
        _title = Title
        _insertAs = InsertAs
    End Sub
End Class
