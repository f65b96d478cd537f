' Wraps a QlmLicense object to activate, validate, release and deactivate a product license, and
' keeps the current activation key, computer key and evaluation state in fields exposed through
' read-only properties. The constructor builds the key source and then configures the license
' object, and every other member uses both. Validation paths call ValidateLicenseEx, read
' GetStatus, classify the status with StatusIsAnyOf and store keys only on a non-evaluation
' success. Activation and release paths set the communication key first, then parse the results
' into 1, -1 or -2. Dispose releases the wrapped license object.
Imports QlmLicenseLib

Namespace Projet2LibUtil
Public Class CValQ
    Implements IDisposable

#Region "Constructors"
    Sub New()
        ' _LibMD3 must exist before Initialize runs, because Initialize reads the product settings
        ' and the public key from it.
        _LibMD3 = New LibRsd.CRsd()
        Me.Initialize()
    End Sub
#End Region

#Region "Private and protected"

    ''' <summary>
    ''' Runs once from the constructor, so the product definition and public key are in place before
    ''' any validation or activation call.
    ''' </summary>
    Private Sub Initialize()
        _license = New QlmLicense()

        'Specify numeric product ID, current version, and other specific options
        My.MyApplication.DefineProduct(_license, 3, _LibMD3.gprn(), 1, 0, _LibMD3.genk(), _LibMD3.gpek(), 66, 113)

        'Assign the public key to the QlmLicense object
        _license.PublicKey = _LibMD3.gpuk()

        'Init some values based on current license status
        _isEvaluation = False
        _evaluationExpired = True
        ' Stays -1 until a validation path sees evaluation status and calls GetDaysLeft.
        _evaluationRemainingDays = -1
    End Sub

    ''' <summary>
    ''' Disposes the wrapped license only when disposing is True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            _license.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Passes True so the wrapped license object is disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        RuntimeHelpers2.Initializer.SuppressFinalize(Me, 502, 445)
    End Sub

    Private Sub AppendToSecureString(ByRef key As System.Security.SecureString, ByVal bytes() As Byte)

        ' Null or empty input leaves key unchanged; otherwise each byte becomes one appended
        ' character, converted through Val and ToChar.
        If Not My.MyApplication.IsNullReference(bytes, 119, 43) AndAlso bytes.Length > 0 Then
            For i As Integer = 0 To bytes.Length - 1
                key.AppendChar(My.MyComputer.ToChar(CInt(Val(bytes(i))), 502, 429))
            Next
        End If

    End Sub

#End Region

#Region "Public"

#Region "ValidateLicense"

    ''' <summary>
    ''' Public entry that forwards to the private overload, which picks stored keys before
    ''' validating.
    ''' </summary>
    Public Function TryValidate(ByVal licenseKey As String, ByRef outIsEval As Boolean, ByRef outLicenseInfo As String) As Boolean
        Return ValidateLicense(licenseKey, outIsEval, outLicenseInfo)
    End Function

    'Validating license using stored Activation Keys
    Private Function ValidateLicense(ByVal licenseKey As String, ByRef outIsEval As Boolean, ByRef outLicenseInfo As String) As Boolean

        ' Outputs are reset first, so a caller sees empty info and not-evaluation even when
        ' validation fails early.
        outLicenseInfo = String.Empty
        outIsEval = False

        'Try to get keys from license manager
        Dim storedActivationKey As String = String.Empty, storedComputerKey As String = String.Empty
        '  determine if a license exists for the application
        _license.ReadKeys(storedActivationKey, storedComputerKey)

        'Determine activation key to check
        If Not My.MyApplication.IsNullOrEmptyText(storedActivationKey, 859, 889) Then
            ' A stored activation key takes precedence; only when it is empty does the key source
            ' supply one.
            _activationKey = storedActivationKey
        Else
            _activationKey = _LibMD3.gack()
        End If

        'Determine computer key to check
        If Not My.MyApplication.IsNullOrEmptyText(storedComputerKey, 292, 262) Then
            ' With no stored computer key, _computerKey keeps whatever an earlier call set, which
            ' is Nothing on a fresh instance.
            _computerKey = storedComputerKey
        End If

        'Try to validate license
        Return ValidateLicense(_activationKey, _computerKey, licenseKey, outIsEval, outLicenseInfo)

    End Function

    ''' <summary>
    ''' Returns True only for an unexpired evaluation or a licensed status whose license type is not
    ''' 65. That license type turns success into False with outIsEval set. Keys are stored only on a
    ''' True result.
    ''' </summary>
    Public Function ValidateLicense(ByVal activationKeyValue As String, ByVal computerKeyValue As String, ByVal licenseKey As String, ByRef outIsEval As Boolean, ByRef outLicenseInfo As String) As Boolean
        Dim result As Boolean
        Try
            Dim licenseStatus As Integer

            outIsEval = False

            'Determine key to check
            Dim keyToCheck As String

            ' The computer key is preferred over the activation key; if both are empty, this
            ' returns False before touching the license and leaves outLicenseInfo unchanged.
            If Not My.MyApplication.IsNullOrEmptyText(computerKeyValue, 240, 210) Then
                keyToCheck = computerKeyValue
            ElseIf Not My.MyApplication.IsNullOrEmptyText(activationKeyValue, 654, 684) Then
                keyToCheck = activationKeyValue
            Else
                Return False
            End If

            ' GetStatus is read right after this call, so the status it reports belongs to this
            ' key pair.
            outLicenseInfo = _license.ValidateLicenseEx(keyToCheck, licenseKey)

            'Obtain current license status
            licenseStatus = CInt(_license.GetStatus())

            'Determine evaluation and expiration status
            If StatusIsAnyOf(licenseStatus, 8) Or StatusIsAnyOf(licenseStatus, 16) Or StatusIsAnyOf(licenseStatus, 32) Or StatusIsAnyOf(licenseStatus, 256) Or StatusIsAnyOf(licenseStatus, 128) Then
                ' Any of the bits 8, 16, 32, 256 or 128 fails validation first, even when
                ' evaluation or licensed bits are also set. Because StatusIsAnyOf matches a zero
                ' status against every flag, a status of 0 also ends here.
                result = False
            ElseIf StatusIsAnyOf(licenseStatus, 4) Then
                ' An evaluation status sets _isEvaluation; bit 64 in addition makes it a failure
                ' and marks the evaluation expired.
                _isEvaluation = True
                If StatusIsAnyOf(licenseStatus, 64) Then
                    result = False
                    _evaluationExpired = True
                Else
                    ' evaluation validation success
                    result = True
                    _evaluationRemainingDays = My.MyApplication.GetDaysLeft(_license, 553, 536)
                End If
            ElseIf StatusIsAnyOf(licenseStatus, 2) Then
                ' A licensed status succeeds without touching the evaluation fields; if no branch
                ' matches, result keeps its default of False.
                result = True
            End If

            If result Then
                ' A success whose license type equals 65 is reported through outIsEval and turned
                ' into a failure, so its keys are never stored.
                If My.MyApplication.GetLicenseType(_license, 445, 455) = CType(65, ELicenseType) Then
                    outIsEval = True
                    result = False
                Else
                    RuntimeHelpers2.Initializer.StoreLicenseKeys(_license, activationKeyValue, computerKeyValue, 905, 989)
                End If
            End If

            Return result
        Catch ex As Exception
            ' Any exception is shown in a message box and becomes False, so callers never receive
            ' the exception.
            MsgBox(My.MyComputer.ResolveCachedText(2041175501) & ex.Message, MsgBoxStyle.Information, My.MyComputer.ResolveCachedText(2041175500))
            Return False
        End Try

    End Function
#End Region

#Region "ValidateLicenseSimple"

    Public Function ackewe(ByVal licenseKey As String, ByRef outLicenseInfo As String, ByVal throwError As Boolean) As Integer
        Return ValidateLicenseSimple(licenseKey, outLicenseInfo, throwError)
    End Function

    ''' <summary>
    ''' Activates licenseKey for this machine, then validates it and stores the resulting keys.
    ''' Returns 1 on success and -1 when the results do not parse as success. Returns -2 on any
    ''' exception, showing a message only when throwError is True.
    ''' </summary>
    Private Function ValidateLicenseSimple(ByVal licenseKey As String, ByRef outLicenseInfo As String, ByVal throwError As Boolean) As Integer

        'Validate license - code begin
        Try

            ' The machine name is sent as both the computer ID and the computer name in the
            ' activation request.
            Dim computerId As String = Environment.MachineName

            'Define product version and add it to the activation request
            Dim productVersion As String = My.MyComputer.ResolveCachedText(2041175503)

            Dim userData As String = Nothing
            Dim activationResults As String = Nothing
            ' The communication key is set on the license object before ActivateLicense uses it.
            My.MyApplication.SetCommunicationKey(_license, _LibMD3.gcek(), 920, 943)
            _license.ActivateLicense(_LibMD3.gwsu(), licenseKey, computerId, computerId, productVersion, userData, activationResults)

            Dim info As LicenseInfo = New LicenseInfo()
            outLicenseInfo = Nothing
            If My.MyComputer.ParseLicenseResults(_license, activationResults, info, outLicenseInfo, 349, 276) Then
                Dim validationResult As String = _license.ValidateLicenseEx(licenseKey, computerId)
                Dim licenseStatus As Integer = CInt(_license.GetStatus())

                ' Only the evaluation bit is examined here; any other status clears _isEvaluation,
                ' and the keys are still stored.
                If StatusIsAnyOf(licenseStatus, 4) Then
                    _isEvaluation = True
                    _evaluationRemainingDays = My.MyApplication.GetDaysLeft(_license, 176, 129)
                Else
                    _isEvaluation = False
                End If

                ' The activated key and the computer key parsed from the results become the
                ' current keys; StoreKeys then reads them back through the properties.
                _activationKey = licenseKey

                _computerKey = My.MyApplication.GetComputerKey(info, 724, 723)

                _license.StoreKeys(Me.ActivationKey, Me.ComputerKey)
                Return 1
            Else
                Return -1
            End If

        Catch ex As Exception
            If throwError Then MsgBox(My.MyComputer.ResolveCachedText(2041175501) & ex.Message, MsgBoxStyle.Information, My.MyComputer.ResolveCachedText(2041175500))
            Return -2
        End Try
        'Validate license - code end

    End Function

#End Region

#Region "UnvalidateLicense"

    Public Function unackewe(ByVal licenseKey As String, ByVal throwError As Boolean) As Integer
        Return UnValidateLicenseSimple(licenseKey, throwError)
    End Function

    ''' <summary>
    ''' Releases licenseKey for this machine. Returns -1 for an empty key or results that do not
    ''' parse as success, 1 on success, and -2 on any exception, with no message whatever throwError
    ''' is. Stored keys and fields are left as they were.
    ''' </summary>
    Private Function UnValidateLicenseSimple(ByVal licenseKey As String, ByVal throwError As Boolean) As Integer

        'Unvalidate license - code begin
        Try
            If Not My.MyApplication.IsNullOrEmptyText(licenseKey, 966, 996) Then
                Dim computerName As String = Environment.MachineName

                Dim activationResults As String = Nothing
                My.MyApplication.SetCommunicationKey(_license, _LibMD3.gcek(), 830, 777)
                My.MyComputer.ReleaseLicense(_license, _LibMD3.gwsu(), licenseKey, computerName, activationResults, 370, 352)

                Dim info As LicenseInfo = New LicenseInfo()
                Dim message As String = Nothing
                If My.MyComputer.ParseLicenseResults(_license, activationResults, info, message, 916, 989) Then
                    Return 1
                Else
                    Return -1
                End If
            Else
                Return -1
            End If

        Catch ex As Exception
            Return -2
        End Try

        'Unvalidate license - code end
    End Function

#End Region

#Region "ValidateLicenseExSimple"

    Public Function ackeol(ByVal licenseKey As String, ByVal licenseText As String, ByVal computerKeyValue As String,
                           ByRef outIsEval As Boolean, ByRef outLicenseInfo As String) As Boolean
        Return ValidateLicenseExSimple(licenseKey, licenseText, computerKeyValue, outIsEval, outLicenseInfo)
    End Function

    ''' <summary>
    ''' Validates computerKeyValue against licenseText without reading stored keys, using the same
    ''' status rules as the public ValidateLicense.
    ''' </summary>
    Private Function ValidateLicenseExSimple(ByVal licenseKey As String, ByVal computerKeyValue As String,
                                             ByVal licenseText As String, ByRef outIsEval As Boolean,
                                             ByRef outLicenseInfo As String) As Boolean
        'Validate license - code begin
        Dim result As Boolean
        Try

            outIsEval = False

            ' Returns False before any validation when computerKeyValue equals the resolved text.
            If computerKeyValue <> My.MyComputer.ResolveCachedText(2041175502) And
                        computerKeyValue <> My.MyComputer.ResolveCachedText(2041175502) Then
            Else
                Return False
            End If

            ' try to validate keys and retrieve status, features, and other information
            outLicenseInfo = _license.ValidateLicenseEx(computerKeyValue, licenseText)

            Dim licenseStatus As Integer

            'Obtain current license status
            licenseStatus = CInt(_license.GetStatus())

            'Determine evaluation and expiration status
            If StatusIsAnyOf(licenseStatus, 8) Or StatusIsAnyOf(licenseStatus, 16) Or StatusIsAnyOf(licenseStatus, 32) Or StatusIsAnyOf(licenseStatus, 256) Or StatusIsAnyOf(licenseStatus, 128) Then
                result = False
            ElseIf StatusIsAnyOf(licenseStatus, 4) Then
                _isEvaluation = True
                If StatusIsAnyOf(licenseStatus, 64) Then
                    result = False
                    _evaluationExpired = True
                Else
                    ' evaluation validation success
                    result = True
                    _evaluationRemainingDays = My.MyApplication.GetDaysLeft(_license, 568, 521)
                End If
            ElseIf StatusIsAnyOf(licenseStatus, 2) Then
                ' Unlike the public ValidateLicense, a licensed status here also clears
                ' _isEvaluation.
                _isEvaluation = False
                result = True
            End If

            If result Then
                If My.MyApplication.GetLicenseType(_license, 509, 391) = CType(65, ELicenseType) Then
                    outIsEval = True
                    result = False
                Else
                    ' Keys are persisted only after a full, non-evaluation success.
                    RuntimeHelpers2.Initializer.StoreLicenseKeys(_license, licenseKey, computerKeyValue, 382, 298)
                End If
            End If

            Return result
        Catch ex As Exception
            MsgBox(My.MyComputer.ResolveCachedText(2041175501) & ex.Message, MsgBoxStyle.Information, My.MyComputer.ResolveCachedText(2041175500))
            Return False
        End Try

    End Function

#End Region

#Region "ValidateEvalKey"

    ''' <summary>
    ''' True only when licenseKey equals ActivationKey under VB string comparison, where Nothing and
    ''' an empty string compare equal, so an empty key matches an unset ActivationKey.
    ''' </summary>
    Public Function versake(ByVal licenseKey As String) As Boolean

        If licenseKey = ActivationKey Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region "DeactivateLicense"

    Public Function uninMD3(ByVal throwError As Boolean) As Integer
        Return DeactivateLicense(throwError)
    End Function

    ''' <summary>
    ''' Releases the stored activation key and returns 1 or -1 from the parsed results, or -2 on any
    ''' exception; throwError has no effect. The _activationKey and _computerKey fields keep their
    ''' values.
    ''' </summary>
    Private Function DeactivateLicense(ByVal throwError As Boolean) As Integer

        'Deactivate license - code begin
        Try

            'Try to get keys from license manager
            Dim storedActivationKey As String = String.Empty
            Dim storedComputerKey As String = String.Empty
            ' determine if a license exists for the application
            _license.ReadKeys(storedActivationKey, storedComputerKey)

            ' Without a stored activation key, nothing is released or deleted and the result is
            ' -1.
            If Not My.MyApplication.IsNullOrEmptyText(storedActivationKey, 1002, 968) Then

                Dim computerName As String = Environment.MachineName

                Dim activationResults As String = Nothing
                My.MyApplication.SetCommunicationKey(_license, _LibMD3.gcek(), 403, 420)
                My.MyComputer.ReleaseLicense(_license, _LibMD3.gwsu(), storedActivationKey, computerName, activationResults, 273, 259)

                Dim info As LicenseInfo = New LicenseInfo()
                Dim message As String = Nothing
                If My.MyComputer.ParseLicenseResults(_license, activationResults, info, message, 54, 127) Then
                    DeactivateLicense = 1
                Else
                    DeactivateLicense = -1
                End If
                ' Deletion follows the release attempt even when the results give -1, so local
                ' keys are cleared either way.
                _license.DeleteKeys()
            Else
                DeactivateLicense = -1
            End If

        Catch ex As Exception
            DeactivateLicense = -2
        End Try

        'Deactivate license - code end
    End Function


    Public Function GetKeyBlockOne() As Byte()
        Return My.MyComputer.GetRsdBytes(_LibMD3, 54, 79)
    End Function

    Public Function GetKeyBlockTwo() As Byte()
        Return My.MyComputer.GetRsdBytes(_LibMD3, 883, 777)
    End Function

    Public Function GetKeyString(ByVal lef As Integer) As String
        Return My.MyApplication.GetRsdString(_LibMD3, lef, 292, 303)
    End Function

    Public Function HasFeature(ByVal fs As Integer, ByVal fi As Integer) As Boolean
        Return RuntimeHelpers2.Initializer.IsFeatureEnabled(_license, fs, fi, 277, 305)
    End Function

    ''' <summary>
    ''' Created in the constructor and used for the product settings, keys and arguments passed into
    ''' the license calls.
    ''' </summary>
    Private _LibMD3 As LibRsd.CRsd

#End Region
#End Region


#Region "Public Properties"

    'Main license key, if exists
    Public ReadOnly Property ActivationKey() As String
        Get
            Return _activationKey
        End Get
    End Property
    ''' <summary>
    ''' Nothing until ValidateLicense or an activation assigns it.
    ''' </summary>
    Private _activationKey As String

    'Main computer key, if exists
    Public ReadOnly Property ComputerKey() As String
        Get
            Return _computerKey
        End Get
    End Property
    ''' <summary>
    ''' Nothing until a stored computer key is read or an activation parses one.
    ''' </summary>
    Private _computerKey As String

    Public ReadOnly Property License() As QlmLicenseLib.QlmLicense
        Get
            Return _license
        End Get
    End Property
    Private _license As QlmLicenseLib.QlmLicense

    'Determines if license is evaluation
    Public ReadOnly Property IsEvaluation() As Boolean
        Get
            Return _isEvaluation
        End Get
    End Property
    Private _isEvaluation As Boolean

    'Evaluation expiration status
    Public ReadOnly Property EvaluationExpired() As Boolean
        Get
            Return _evaluationExpired
        End Get
    End Property
    Private _evaluationExpired As Boolean


    'Product evaluation days left - total
    Public ReadOnly Property EvaluationRemainingDays() As Integer
        Get
            Return _evaluationRemainingDays
        End Get
    End Property
    Private _evaluationRemainingDays As Integer

    ''' <summary>
    ''' True when the bits of statusValue all lie inside flagOrStatusValue, or the reverse. For
    ''' status 6 and flag 4, 6 And 4 = 4 equals the flag, so the result is True. For status 0, the
    ''' result 0 equals the status, so every flag matches. For status 2 and flag 4, the result 0
    ''' matches neither value, so it is False.
    ''' </summary>
    Private Function StatusIsAnyOf(ByVal statusValue As Integer, ByVal flagOrStatusValue As Integer) As Boolean
        If (statusValue And flagOrStatusValue) = statusValue Or (statusValue And flagOrStatusValue) = flagOrStatusValue Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region


End Class
End Namespace
