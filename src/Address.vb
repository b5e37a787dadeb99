''' <summary>
''' An address returned in a ValidateAddressResponse.
''' </summary>
Public Class Address

#Region " Properties "

    Public Property Address1 As String
    Public Property Address2 As String
    Public Property Address3 As String
    Public Property City As String
    Public Property State As String
    Public Property PostCode As String
    Public Property Country As String
    ''' <summary>
    ''' ValidateAddressRequest has no PostalReference, so only returned addresses carry it, and the
    ''' example prints it beside each one.
    ''' </summary>
    Public Property PostalReference As String

#End Region

End Class
