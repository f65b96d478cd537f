' Stand-in for the QlmLicenseLib licence server client: only the members Projet2LibUtil calls.
' There is no licence server here: no key validates, and activation and release always answer
' with a refusal that ParseResults reports as a failure.
Public Class QlmLicense
    Implements IDisposable

    Private Const Refusal As String = "refused: no licence server is available"

    Private _status As ELicenseStatus
    Private _activationKey As String = String.Empty
    Private _computerKey As String = String.Empty

    Public Property PublicKey As String
    Public Property CommunicationEncryptionKey As String
    ''' <summary>
    ''' Never assigned in this stub, so DaysLeft is always 0 and LicenseType always 0, which is not
    ''' a member of ELicenseType; the real client fills them from a validated licence.
    ''' </summary>
    Public ReadOnly Property DaysLeft As Integer
    Public ReadOnly Property LicenseType As ELicenseType

    Public Sub DefineProduct(ByVal productId As Integer, ByVal productName As String, ByVal majorVersion As Integer,
                             ByVal minorVersion As Integer, ByVal encryptionKey As String, ByVal productKey As String)
    End Sub

    Public Sub ReadKeys(ByRef activationKey As String, ByRef computerKey As String)
        activationKey = _activationKey
        computerKey = _computerKey
    End Sub

    ''' <summary>
    ''' Keys are held only in this object's fields, and Nothing becomes an empty string.
    ''' </summary>
    Public Sub StoreKeys(ByVal activationKey As String, ByVal computerKey As String)
        _activationKey = If(activationKey, String.Empty)
        _computerKey = If(computerKey, String.Empty)
    End Sub

    Public Sub DeleteKeys()
        StoreKeys(Nothing, Nothing)
    End Sub

    Public Function ValidateLicenseEx(ByVal licenseKey As String, ByVal computerId As String) As String
        _status = ELicenseStatus.KeyInvalid
        Return Refusal
    End Function

    Public Function GetStatus() As ELicenseStatus
        Return _status
    End Function

    Public Sub ActivateLicense(ByVal url As String, ByVal licenseKey As String, ByVal computerId As String,
                               ByVal computerName As String, ByVal productVersion As String, ByVal userData As String,
                               ByRef results As String)
        results = Refusal
    End Sub

    Public Sub ReleaseLicense(ByVal url As String, ByVal licenseKey As String, ByVal computerName As String,
                              ByRef results As String)
        results = Refusal
    End Sub

    Public Function ParseResults(ByVal results As String, ByRef info As LicenseInfo, ByRef message As String) As Boolean
        message = results
        Return False
    End Function

    Public Function IsFeatureEnabledEx(ByVal featureSet As Integer, ByVal featureId As Integer) As Boolean
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class LicenseInfo
    Public Property ComputerKey As String
End Class

Public Enum ELicenseStatus
    KeyInvalid = 8
End Enum

Public Enum ELicenseType
    Trial = 65
End Enum
