' Holds one camera's identifier, name and video encoding property list, plus a selected index into
' that list; only the index can change after construction.
Imports Windows.Devices.Enumeration
Imports Windows.Media.Capture
Imports Windows.Media.MediaProperties

Public Class CameraDeviceInfo
    Private _ID As String
    Public ReadOnly Property ID As String
        Get
            Return _ID
        End Get
    End Property

    Private _Name As String
    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    ''' <summary>
    ''' The list reference passed to the constructor is kept as is, so changes through another
    ''' reference show up here.
    ''' </summary>
    Private _EncodingPropertiesList As List(Of VideoEncodingProperties)
    Public ReadOnly Property EncodingPropertiesList As List(Of VideoEncodingProperties)
        Get
            Return _EncodingPropertiesList
        End Get
    End Property

    ''' <summary>
    ''' Neither the constructor nor the setter checks this index against the list's bounds.
    ''' </summary>
    Private _EncodingPropertiesIndex As Integer
    Public Property EncodingPropertiesIndex As Integer
        Get
            Return _EncodingPropertiesIndex
        End Get
        Set(value As Integer)
            _EncodingPropertiesIndex = value
        End Set
    End Property

    Public Sub New(id As String, name As String,
                   properties_list As List(Of VideoEncodingProperties), properties_index As Integer)
        _ID = id
        _Name = name
        _EncodingPropertiesList = properties_list
        _EncodingPropertiesIndex = properties_index
    End Sub
End Class
