Imports JioMoneyWinSDK

''' <summary>
''' Implements the SDK callback interface: onResponse stores the reply in responseData, which
''' DongleID polls.
''' </summary>
Public Class dongleFrm
    Implements IMPOS

    Private responseData As String = ""
    Dim i As Integer
    Public Sub onResponse(ByVal response As String) Implements IMPOS.onResponse
        responseData = response
    End Sub
    Sub DongleID()
        Dim plugnplay As New PlugNPlay
        Dim instance As PlugNPlay = PlugNPlay.getInstance
        Try
            Me.Visible = False
            ' The request goes through a new PlugNPlay, while the callback is registered on the
            ' shared getInstance object afterwards.
            plugnplay.getDongleId()
            instance.onResponse(Me)
            ' Waits about 66 seconds at most, handling the window's messages meanwhile, so that the
            ' application stays responsive and an answer delivered on this thread can arrive.
            While responseData = ""
                For wait As Integer = 1 To 10
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                Next
                i = i + 1
                ' i is a form field that is never reset, so repeated DongleID calls on the same
                ' form share one count.
                If i > 65 Then
                    Exit While
                End If
            End While

            Dim obj As New mapMyDevice
            ' Only a 15-character reply is accepted as a device id. It goes into DeviceConfID and
            ' into a new mapMyDevice instance that this method does not show.
            If responseData.Length = 15 Then
                obj.deviceId.Text = responseData
                obj.deviceId.Enabled = False
                DeviceConfID = responseData
                Res = "{""status"":""success"",""message"":""JioPay Device ID retrieved.""}"
                Return
            End If

            Res = "{""status"":""failed"",""message"":""JioPay Device is not connected/installed properly.""}"


        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "dongleFrm", "", True)
        End Try
    End Sub

    Private Sub dongleFrm_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Private Sub dongleFrm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Running from Shown starts the lookup once the form is first displayed; the form then
        ' hides itself.
        DongleID()
    End Sub
End Class
