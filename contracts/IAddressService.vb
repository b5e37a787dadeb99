Imports System.Collections.Specialized

''' <summary>
''' Implemented by an address-provider plug-in. AddressService creates the first class of the
''' plug-in assembly that implements it.
''' </summary>
Public Interface IAddressService

    Sub LoadSettings(ByVal ControlSettings As NameValueCollection, ByVal ServiceSettings As NameValueCollection)

    Function ValidateAddress(ByVal Address As Address) As AddressServiceResponse

End Interface
