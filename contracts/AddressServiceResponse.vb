''' <summary>
''' A plug-in's answer to ValidateAddress.
''' </summary>
Public Class AddressServiceResponse

    Public Property ResponseCode As String
    Public Property ResponseDescription As String
    Public Property Addresses As List(Of Address)

End Class
