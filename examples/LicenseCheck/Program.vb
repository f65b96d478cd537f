' Checks a licence key with Projet2LibUtil.CValQ: validation first, then activation.
' Usage: mono LicenseCheck.exe KEY   (or type the key when asked)
Imports Projet2LibUtil

Module Program
    Sub Main(ByVal args() As String)
        Dim key As String
        If args.Length > 0 Then
            key = args(0)
        Else
            Console.Write("Licence key: ")
            key = Console.ReadLine()
        End If

        Using check As New CValQ()
            Dim isEval As Boolean
            Dim info As String = Nothing
            Dim valid As Boolean = check.TryValidate(key, isEval, info)
            Console.WriteLine("Validation: {0} (evaluation: {1}) {2}", If(valid, "valid", "refused"), isEval, info)

            Dim code As Integer = check.ackewe(key, info, False)
            Console.WriteLine("Activation: {0} ({1}) {2}", If(code = 1, "activated", "refused"), code, info)
        End Using
    End Sub
End Module
