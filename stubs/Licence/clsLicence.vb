' Stand-in for the maker's licence component Ray_SubscribSOLBENIA.clsLicence (not in the
' repository): a licence server's stand-in, so it always refuses.
Public Class clsLicence
    Public Function EncryptStrToBlowFish(ByVal text As String) As String
        Throw New UnauthorizedAccessException("Licence refused: no licence server here.")
    End Function

    Public Function DecryptBlowFishToString(ByVal text As String) As String
        Throw New UnauthorizedAccessException("Licence refused: no licence server here.")
    End Function
End Class
