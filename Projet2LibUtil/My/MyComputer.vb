Imports QlmLicenseLib

Namespace My
    Partial Friend Class MyComputer

        ''' <summary>
        ''' The value of key2 Xor key1 picks the byte source: 121 calls gkb1 and 122 calls gkb2. For
        ''' example, key1 = 1 and key2 = 120 give 121. Any other result returns Nothing.
        ''' </summary>
        Friend Shared Function GetRsdBytes(ByVal rsd As LibRsd.CRsd, ByVal key1 As Integer, ByVal key2 As Integer) As Byte()
            Select Case key2 Xor key1
                Case 121
                    Return rsd.gkb1()
                Case 122
                    Return rsd.gkb2()
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Turns a runtime type handle back into its Type object through Type.GetTypeFromHandle.
        ''' </summary>
        Friend Shared Function GetTypeFromHandle(ByVal handle As RuntimeTypeHandle, ByVal key1 As Integer, ByVal key2 As Integer) As Type
            Return Type.GetTypeFromHandle(handle)
        End Function

        ''' <summary>
        ''' The license's ParseResults fills info and message through the ByRef arguments; its
        ''' Boolean result is returned unchanged.
        ''' </summary>
        Friend Shared Function ParseLicenseResults(ByVal license As QlmLicense, ByVal results As String, ByRef info As LicenseInfo, ByRef message As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return license.ParseResults(results, info, message)
        End Function

        ''' <summary>
        ''' The server reply comes back in results through ByRef; the url, licenseKey and
        ''' computerName arguments are passed on unchanged.
        ''' </summary>
        Friend Shared Sub ReleaseLicense(ByVal license As QlmLicense, ByVal url As String, ByVal licenseKey As String, ByVal computerName As String, ByRef results As String, ByVal key1 As Integer, ByVal key2 As Integer)
            license.ReleaseLicense(url, licenseKey, computerName, results)
        End Sub

        ''' <summary>
        ''' Hidden-text lookup. The texts are not decoded here (README, Hidden strings): it returns Nothing.
        ''' </summary>
        Friend Shared Function ResolveCachedText(ByVal id As Integer) As String
            Return Nothing
        End Function

        ''' <summary>
        ''' ChrW accepts codes from -32768 to 65535 and throws ArgumentException outside that range.
        ''' For example, 65 gives "A".
        ''' </summary>
        Friend Shared Function ToChar(ByVal code As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Char
            Return ChrW(code)
        End Function

    End Class
End Namespace
