' Public entry point for address validation. It reads the active module configuration, loads a
' provider class from the configured assembly, and passes each request to that provider. The
' constructor must load the configuration before creating the connector, because the connector's
' assembly name and settings come from it. Validation maps the request into the provider's
' contract types and maps the provider's answer back. Any exception is logged and turned into a
' "-1" response.
Imports System.Collections.Specialized
Public Class AddressService

#Region " Private Fields "

    Private _ApplicationId As String
    Private _Configuration As AddressModuleConfiguration
    Private _AddressConnector As visAddressProviderContracts.IAddressService

#End Region

#Region " Constructor "

    Public Sub New(ByVal ApplicationId As String)
        Try
            _ApplicationId = ApplicationId

            LoadAddressModuleConfiguration()
            CreateAddressConnector()
        Catch ex As Exception
            LogError(ex.ToString)
            Throw ex
        End Try
    End Sub

#End Region

#Region " Public Methods "

    Public Function ValidateAddress(ByVal Request As ValidateAddressRequest) As ValidateAddressResponse
        Try
            Dim addressToValidate As New visAddressProviderContracts.Address
            addressToValidate.Address1 = Request.Address1
            addressToValidate.Address2 = Request.Address2
            addressToValidate.Address3 = Request.Address3
            addressToValidate.City = Request.City
            addressToValidate.Country = Request.Country
            addressToValidate.PostCode = Request.PostCode
            addressToValidate.State = Request.State

            Dim ServiceResponse As visAddressProviderContracts.AddressServiceResponse = _
                _AddressConnector.ValidateAddress(addressToValidate)

            Return CreateValidateAddressResponse(ServiceResponse)
        Catch ex As Exception
            LogError(ex.ToString)

            ' Any failure in the mapping or in the provider call ends here. The caller gets code
            ' "-1" and Nothing for the address list, and the details are only in the log.
            Return New ValidateAddressResponse("-1", "Unexpected error occured. Please refer to logs for details.", Nothing)
        End Try
    End Function

#End Region

#Region " Private Methods "

    Private Sub LoadAddressModuleConfiguration()
        _Configuration = New AddressModuleConfiguration(_ApplicationId)
    End Sub

    Private Sub CreateAddressConnector()
        Dim controlSettings As NameValueCollection = CreateNameValueCollection(_Configuration.ControlSettings)
        Dim serviceSettings As NameValueCollection = CreateNameValueCollection(_Configuration.ServiceSettings)

        _AddressConnector = GetImplementingClassFromAssembly(_Configuration.AssemblyName, _
            GetType(visAddressProviderContracts.IAddressService))

        ' The provider receives both settings collections here, before any ValidateAddress call
        ' can reach it.
        _AddressConnector.LoadSettings(controlSettings, serviceSettings)
    End Sub

    Private Function CreateValidateAddressResponse(ByVal ServiceResponse As visAddressProviderContracts.AddressServiceResponse) As ValidateAddressResponse
        Dim addresses As List(Of Address) = Nothing
        ' A provider response with no address list leaves Addresses as Nothing rather than an
        ' empty list. Otherwise each address is converted and kept in the provider's order.
        If ServiceResponse.Addresses IsNot Nothing Then
            addresses = New List(Of Address)

            For Each serviceAddress As visAddressProviderContracts.Address In ServiceResponse.Addresses
                addresses.Add(CreateAddress(serviceAddress))
            Next
        End If

        Return New ValidateAddressResponse( _
            ServiceResponse.ResponseCode, _
            ServiceResponse.ResponseDescription, _
            addresses)
    End Function

#End Region

End Class
