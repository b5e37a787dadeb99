Imports visAddressManager

''' <summary>
''' Validates the postcode given on the command line and prints the answer.
''' </summary>
Module Program

    Sub Main(ByVal Args As String())
        Dim service As New AddressService("AddressExample")
        ' With no argument an empty postcode is sent, not Nothing.
        Dim request As New ValidateAddressRequest With {.PostCode = If(Args.Length > 0, Args(0), "")}
        Dim response As ValidateAddressResponse = service.ValidateAddress(request)

        Console.WriteLine("ResponseCode: " & response.ResponseCode)
        Console.WriteLine("ResponseDescription: " & response.ResponseDescription)
        ' In the tests a Nothing request gives Nothing for Addresses, so it is checked before the
        ' loop.
        If response.Addresses IsNot Nothing Then
            For Each found As Address In response.Addresses
                Dim parts() As String = {found.Address1, found.Address2, found.Address3, found.City, found.State, found.PostCode, found.Country}
                ' VB compares Nothing as an empty string, so the filter drops Nothing parts as
                ' well as empty ones, leaving no doubled separators.
                Console.WriteLine(String.Join(", ", parts.Where(Function(part) part <> "")) & " (PostalReference " & found.PostalReference & ")")
            Next
        End If
    End Sub

End Module
