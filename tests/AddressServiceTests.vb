Imports System.IO
Imports Xunit

''' <summary>
''' Runs AddressService against the stand-in database and plug-in. "AddressExample" is the
''' example's database, whose active row names StubAddressProvider.
''' </summary>
Public Class AddressServiceTests

    <Fact>
    Public Sub ValidateAddress_MatchingPostcode_ReturnsProviderAddresses()
        ' The space and case of the postcode don't matter, since the stub provider strips spaces
        ' and compares ordinally, ignoring case.
        Dim response As ValidateAddressResponse = New AddressService("AddressExample").ValidateAddress(New ValidateAddressRequest With {.PostCode = "NB1 2AB"})

        Assert.Equal("0", response.ResponseCode)
        ' The order follows the data file's row order, since the stub adds matches as it walks the
        ' rows.
        Assert.Equal({"100001", "100002"}, response.Addresses.Select(Function(found) found.PostalReference))
        Assert.Equal("Flat 2", response.Addresses(1).Address1)
    End Sub

    <Fact>
    Public Sub Constructor_ThrowsForEachConfigurationFault()
        Dim failedQuery As Exception = Assert.Throws(Of Exception)(Function() New AddressService("NoSuchDatabase"))
        Assert.StartsWith("An error occured while retrieving", failedQuery.Message)

        ' The only row has status "I", which the constructor must not accept as active.
        Dim noActiveRow As Exception = Assert.Throws(Of Exception)(Function() New AddressService(WriteDatabase("InactiveOnly", "StubAddressProvider", "I")))
        Assert.Equal("No active row could be found in tblAddressModuleConfig.", noActiveRow.Message)

        ' The contracts assembly holds the interface but no class that implements it, and the test
        ' expects a NullReferenceException.
        Assert.Throws(Of NullReferenceException)(Function() New AddressService(WriteDatabase("NoImplementingClass", "visAddressProviderContracts", "A")))
    End Sub

    <Fact>
    Public Sub ValidateAddress_NothingRequest_ReturnsMinusOneWithoutAddresses()
        Dim response As ValidateAddressResponse = New AddressService("AddressExample").ValidateAddress(Nothing)

        Assert.Equal("-1", response.ResponseCode)
        Assert.Null(response.Addresses)
    End Sub

    <Fact>
    Public Sub ValidateAddress_UnknownPostcode_ReturnsEmptyList()
        ' An unknown postcode gets the provider's "1" and an empty list, unlike the "-1" and
        ' Nothing that a Nothing request gets.
        Dim response As ValidateAddressResponse = New AddressService("AddressExample").ValidateAddress(New ValidateAddressRequest With {.PostCode = "XX1 1XX"})

        Assert.Equal("1", response.ResponseCode)
        Assert.Empty(response.Addresses)
    End Sub

    ''' <summary>
    ''' Writes a one-row config table and an .ini file that points at it, then returns AppId for the
    ''' AddressService constructor.
    ''' </summary>
    Private Shared Function WriteDatabase(ByVal AppId As String, ByVal AssemblyName As String, ByVal Status As String) As String
        Dim database As XElement =
            <Database>
                <tblAddressModuleConfig>
                    <AMC_strName>Test</AMC_strName>
                    <AMC_strAssemblyName><%= AssemblyName %></AMC_strAssemblyName>
                    <AMC_strControlSettings/>
                    <AMC_strServiceSettings1/>
                    <AMC_strStatus><%= Status %></AMC_strStatus>
                </tblAddressModuleConfig>
            </Database>
        database.Save(Path.Combine(AppContext.BaseDirectory, AppId & ".xml"))
        File.WriteAllText(Path.Combine(AppContext.BaseDirectory, AppId & ".ini"), "DataFile=" & AppId & ".xml")
        Return AppId
    End Function

End Class
