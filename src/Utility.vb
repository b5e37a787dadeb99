' Shared helpers for the address module. They log errors under one fixed application name, convert
' provider addresses to the public Address type, load the provider class by reflection, and parse
' the pipe-separated settings strings.
Imports visAddressProviderContracts
Imports System.Collections.Specialized

Friend Module Utility

#Region " Private Constants "

    Private Const _ApplicationName As String = "visWebAddress"

#End Region

#Region " Public Methods "

    Public Sub LogError(ByVal Exception As String)
        Vista.Common.Config.LogMessage(_ApplicationName, Exception, Nothing)
    End Sub

    Public Function CreateAddress(ByVal ServiceAddress As visAddressProviderContracts.Address) As Address
        Dim newAddress As New Address

        newAddress.Address1 = ServiceAddress.Address1
        newAddress.Address2 = ServiceAddress.Address2
        newAddress.Address3 = ServiceAddress.Address3
        newAddress.City = ServiceAddress.City
        newAddress.Country = ServiceAddress.Country
        newAddress.PostalReference = ServiceAddress.PostalReference
        newAddress.PostCode = ServiceAddress.PostCode
        newAddress.State = ServiceAddress.State

        Return newAddress
    End Function

    Public Function GetImplementingClassFromAssembly(ByVal AssemblyName As String, ByVal InterfaceType As Type) As Object
        Dim loadedAssembly As System.Reflection.Assembly = System.Reflection.Assembly.Load(AssemblyName)

        For Each t As Type In loadedAssembly.GetTypes
            If t.IsClass Then
                Try
                    ' GetInterfaceMap throws when t does not implement InterfaceType, and
                    ' CreateInstance throws when t has no usable parameterless constructor. The
                    ' empty Catch skips such types, so the first class that passes both is
                    ' returned, and Nothing is returned when none does.
                    t.GetInterfaceMap(InterfaceType)

                    Return Activator.CreateInstance(t)
                Catch
                End Try
            End If
        Next

        Return Nothing
    End Function

    Public Function CreateNameValueCollection(ByVal CollectionValue As String) As NameValueCollection
        Dim nameValues As NameValueCollection = New NameValueCollection()
        Dim nameValueArray() As String
        Dim name As String
        Dim value As String
        Dim charSeparators() As String = New String() {"|"}

        nameValueArray = CollectionValue.Split( _
            charSeparators, _
            StringSplitOptions.RemoveEmptyEntries)

        For Each nameValue As String In nameValueArray
            ' Only the first "=" splits an entry, so "a=1|b=x=y|" yields a="1" and b="x=y". The
            ' empty entry after the last "|" is dropped by RemoveEmptyEntries. Each entry needs an
            ' "=": otherwise IndexOf returns -1 and Substring throws.
            name = nameValue.Substring(0, nameValue.IndexOf("="))
            value = nameValue.Substring(nameValue.IndexOf("=") + 1)

            ' Adding a repeated name appends its value rather than replacing it, so Get returns
            ' both values joined by a comma.
            nameValues.Add(name, value)
        Next

        Return nameValues
    End Function

#End Region

End Module
