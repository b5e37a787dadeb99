''' <summary>
''' The address that a caller passes to AddressService.ValidateAddress.
''' </summary>
Public Class ValidateAddressRequest

#Region " Properties "

    Public Property Address1 As String
    Public Property Address2 As String
    Public Property Address3 As String
    Public Property City As String
    Public Property State As String
    Public Property PostCode As String
    Public Property Country As String

#End Region

End Class
