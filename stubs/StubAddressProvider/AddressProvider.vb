' Stand-in for an address-provider plug-in and the outside validation service behind it. The
' known addresses are a DataSet XML file, named by the service setting DataFile relative to
' the application's base folder.
Imports System.Collections.Specialized
Imports System.Data
Imports System.IO
Imports visAddressProviderContracts

Public Class AddressProvider
    Implements IAddressService

    Private _DataFile As String

    Public Sub LoadSettings(ByVal ControlSettings As NameValueCollection, ByVal ServiceSettings As NameValueCollection) Implements IAddressService.LoadSettings
        _DataFile = ServiceSettings("DataFile")
    End Sub

    ''' <summary>
    ''' Returns the known addresses whose PostCode equals the given one, ignoring case and spaces.
    ''' </summary>
    Public Function ValidateAddress(ByVal Address As Address) As AddressServiceResponse Implements IAddressService.ValidateAddress
        Dim knownAddresses As New DataSet()
        knownAddresses.ReadXml(Path.Combine(AppContext.BaseDirectory, _DataFile))

        Dim postCode As String = WithoutSpaces(Address.PostCode)
        Dim response As New AddressServiceResponse With {.Addresses = New List(Of Address)}
        For Each row As DataRow In knownAddresses.Tables(0).Rows
            If String.Equals(WithoutSpaces(row.Field(Of String)("PostCode")), postCode, StringComparison.OrdinalIgnoreCase) Then
                response.Addresses.Add(New Address With {
                    .Address1 = row.Field(Of String)("Address1"),
                    .Address2 = row.Field(Of String)("Address2"),
                    .Address3 = row.Field(Of String)("Address3"),
                    .City = row.Field(Of String)("City"),
                    .State = row.Field(Of String)("State"),
                    .PostCode = row.Field(Of String)("PostCode"),
                    .Country = row.Field(Of String)("Country"),
                    .PostalReference = row.Field(Of String)("PostalReference")})
            End If
        Next

        If response.Addresses.Count > 0 Then
            response.ResponseCode = "0"
            response.ResponseDescription = "Address found."
        Else
            response.ResponseCode = "1"
            response.ResponseDescription = "No address found for this postcode."
        End If
        Return response
    End Function

    Private Function WithoutSpaces(ByVal Value As String) As String
        Return If(Value, "").Replace(" ", "")
    End Function

End Class
