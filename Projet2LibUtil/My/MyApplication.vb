Imports QlmLicenseLib

Namespace My
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Forwards productId, productName, the two version numbers, encryptionKey and productKey
        ''' to QlmLicense.DefineProduct unchanged; key1 and key2 are not read.
        ''' </summary>
        Friend Shared Sub DefineProduct(ByVal license As QlmLicense, ByVal productId As Integer, ByVal productName As String, ByVal majorVersion As Integer, ByVal minorVersion As Integer, ByVal encryptionKey As String, ByVal productKey As String, ByVal key1 As Integer, ByVal key2 As Integer)
            license.DefineProduct(productId, productName, majorVersion, minorVersion, encryptionKey, productKey)
        End Sub

        ''' <summary>
        ''' Reads ComputerKey from the LicenseInfo it is given; key1 and key2 are not read.
        ''' </summary>
        Friend Shared Function GetComputerKey(ByVal info As LicenseInfo, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return info.ComputerKey
        End Function

        ''' <summary>
        ''' Returns the license's DaysLeft property as it stands; key1 and key2 are not read.
        ''' </summary>
        Friend Shared Function GetDaysLeft(ByVal license As QlmLicense, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return license.DaysLeft
        End Function

        ''' <summary>
        ''' Returns the license's LicenseType as an ELicenseType value; key1 and key2 are not read.
        ''' </summary>
        Friend Shared Function GetLicenseType(ByVal license As QlmLicense, ByVal key1 As Integer, ByVal key2 As Integer) As ELicenseType
            Return license.LicenseType
        End Function

        ''' <summary>
        ''' Returns rsd.gkst(index) with no range check here, so an out-of-range index is handled
        ''' only by gkst itself; key1 and key2 are not read.
        ''' </summary>
        Friend Shared Function GetRsdString(ByVal rsd As LibRsd.CRsd, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return rsd.gkst(index)
        End Function

        Friend Shared Function GetTypeAssembly(ByVal type As Type, ByVal key1 As Integer, ByVal key2 As Integer) As System.Reflection.Assembly
            Return type.Assembly
        End Function

        ''' <summary>
        ''' True for Nothing and for a zero-length string; a string of spaces gives False.
        ''' </summary>
        Friend Shared Function IsNullOrEmptyText(ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return String.IsNullOrEmpty(text)
        End Function

        ''' <summary>
        ''' Only a Nothing reference gives True; an empty string or a zero value is an object and
        ''' gives False.
        ''' </summary>
        Friend Shared Function IsNullReference(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return value Is Nothing
        End Function

        ''' <summary>
        ''' Assigns communicationKey to CommunicationEncryptionKey on the given license; key1 and
        ''' key2 are not read.
        ''' </summary>
        Friend Shared Sub SetCommunicationKey(ByVal license As QlmLicense, ByVal communicationKey As String, ByVal key1 As Integer, ByVal key2 As Integer)
            license.CommunicationEncryptionKey = communicationKey
        End Sub

    End Class
End Namespace
