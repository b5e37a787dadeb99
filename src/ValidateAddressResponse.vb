''' <summary>
''' Result of an address validation: a response code, a description and the list of candidate
''' addresses, all set once by the constructor and exposed through read-only properties. The list is
''' stored as passed, so it may be Nothing; AddressService uses code "-1" with no list for
''' unexpected errors.
''' </summary>
Public Class ValidateAddressResponse

#Region " Private Fields "

    Private _ResponseCode As String
    Private _ResponseDescription As String
    Private _Addresses As List(Of Address)

#End Region

#Region " Properties "

    Public ReadOnly Property ResponseCode() As String
        Get
            Return _ResponseCode
        End Get
    End Property

    Public ReadOnly Property ResponseDescription() As String
        Get
            Return _ResponseDescription
        End Get
    End Property

    Public ReadOnly Property Addresses() As List(Of Address)
        Get
            Return _Addresses
        End Get
    End Property

#End Region

#Region " Constructor "

    Public Sub New(ByVal ResponseCode As String, ByVal ResponseDescription As String, ByVal Addresses As List(Of Address))
        _ResponseCode = ResponseCode
        _ResponseDescription = ResponseDescription
        _Addresses = Addresses
    End Sub

#End Region

End Class
