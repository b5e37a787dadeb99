' Loads the active address-module configuration row for an application and exposes the provider
' assembly name and two settings strings as read-only values. The constructor runs the query
' immediately, so creating an instance either fills every field or throws.
Imports Vista.Data

Friend Class AddressModuleConfiguration

#Region " Private Fields "

    Dim _Name As String
    Dim _AssemblyName As String
    ''' <summary>
    ''' The control and service settings hold "name=value" entries separated by "|". AddressService
    ''' parses them into NameValueCollections for the provider.
    ''' </summary>
    Dim _ControlSettings As String
    Dim _ServiceSettings As String

#End Region

#Region " Properties "

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Public ReadOnly Property AssemblyName() As String
        Get
            Return _AssemblyName
        End Get
    End Property

    Public ReadOnly Property ControlSettings() As String
        Get
            Return _ControlSettings
        End Get
    End Property

    Public ReadOnly Property ServiceSettings() As String
        Get
            Return _ServiceSettings
        End Get
    End Property

#End Region

#Region " Constructor "

    Public Sub New(ByVal ApplicationId As String)
        LoadConfiguration(ApplicationId)
    End Sub

#End Region

#Region " Private Methods "

    Private Sub LoadConfiguration(ByVal ApplicationId As String)
        Dim configuration As DCList = Nothing
        ' TOP 1 without an ORDER BY means that if several rows have status 'A', only one is used,
        ' and which one is not fixed.
        Dim sql As String = "SELECT TOP 1 * FROM tblAddressModuleConfig WHERE AMC_strStatus = 'A'"

        Using obj As New DCEngine()
            obj.UseINI = True
            obj.AppId = ApplicationId

            If Not obj.GetList(sql, configuration) Then Throw New Exception("An error occured while retrieving Address Module Config settings. Consult the DCEngine error log for details.")
            ' OrElse stops at the first true test, so MoveNext runs only on a non-empty list. It
            ' advances to the first row, which the field reads then use.
            If configuration Is Nothing OrElse configuration.RowCount < 1 OrElse Not configuration.MoveNext Then
                Throw New Exception("No active row could be found in tblAddressModuleConfig.")
            End If

            LoadConfigurationFromDCList(configuration)
        End Using
    End Sub

    Private Sub LoadConfigurationFromDCList(ByVal Configuration As Vista.Data.DCList)
        _Name = Configuration.FieldValueNoNull("AMC_strName")
        _AssemblyName = Configuration.FieldValueNoNull("AMC_strAssemblyName")
        _ControlSettings = Configuration.FieldValueNoNull("AMC_strControlSettings")
        ' The service settings come from the column with the "1" suffix.
        _ServiceSettings = Configuration.FieldValueNoNull("AMC_strServiceSettings1")
    End Sub

#End Region

End Class
