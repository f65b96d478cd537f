Imports QlmLicenseLib

Namespace RuntimeHelpers2
    ''' <summary>
    ''' Holds three shared pass-through calls: two on a QlmLicense and one on the garbage collector.
    ''' </summary>
    Friend Class Initializer

        ''' <summary>
        ''' Returns IsFeatureEnabledEx for the featureSet and featureId pair.
        ''' </summary>
        Friend Shared Function IsFeatureEnabled(ByVal license As QlmLicense, ByVal featureSet As Integer, ByVal featureId As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return license.IsFeatureEnabledEx(featureSet, featureId)
        End Function

        ''' <summary>
        ''' Hands both keys to StoreKeys in the order activation key, then computer key.
        ''' </summary>
        Friend Shared Sub StoreLicenseKeys(ByVal license As QlmLicense, ByVal activationKey As String, ByVal computerKey As String, ByVal key1 As Integer, ByVal key2 As Integer)
            license.StoreKeys(activationKey, computerKey)
        End Sub

        ''' <summary>
        ''' After this call the object's finalizer is not run; GC.SuppressFinalize throws
        ''' ArgumentNullException when value is Nothing.
        ''' </summary>
        Friend Shared Sub SuppressFinalize(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer)
            GC.SuppressFinalize(value)
        End Sub

    End Class
End Namespace
