Imports Projet2LibUtil
Imports Xunit

Public Class CValQTests

    <Fact>
    Public Sub TypedKeyIsRefusedAsTheProgramChecksIt()
        Using check As New CValQ()
            Dim isEval As Boolean = True
            Dim info As String = "before"
            Assert.False(check.TryValidate("ABCD-1234-EFGH", isEval, info))
            Assert.False(isEval)
            ' With no stored or built-in key the check stops at the empty-key path.
            Assert.Equal(String.Empty, info)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedStatusLeavesTheEvaluationFieldsAlone()
        Using check As New CValQ()
            Dim isEval As Boolean
            Dim info As String = Nothing
            Assert.False(check.ValidateLicense("activation", "computer", "machine", isEval, info))
            Assert.False(isEval)
            Assert.NotNull(info)
            Assert.False(check.IsEvaluation)
            Assert.True(check.EvaluationExpired)
            Assert.Equal(-1, check.EvaluationRemainingDays)

            Assert.False(check.ackeol("key", "text", "computer", isEval, info))
            Assert.False(isEval)
            Assert.False(check.IsEvaluation)
        End Using
    End Sub

    <Fact>
    Public Sub ActivationAndReleaseReportTheRefusal()
        Using check As New CValQ()
            Dim info As String = "before"
            Assert.Equal(-1, check.ackewe("ABCD-1234-EFGH", info, False))
            Assert.NotEmpty(info)
            Assert.Null(check.ActivationKey)
            Assert.Equal(-1, check.unackewe("ABCD-1234-EFGH", False))
            Assert.Equal(-1, check.unackewe("", False))
            Assert.Equal(-1, check.uninMD3(False))
        End Using
    End Sub

End Class
