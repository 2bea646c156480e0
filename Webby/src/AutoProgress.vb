''' <summary>
''' Shows a progress bar that fills with elapsed time rather than real progress, measured against an
''' expected duration in seconds. DoStart records start and finish tick counts and turns on the
''' timer. Each timer tick sets the bar to elapsed time over expected time. DoStop fills the bar to
''' 100 and hides the control, and any error inside DoStart or DoStop is swallowed. A shared
''' dictionary keyed by URL, common to every instance, stores the seconds the last load of that URL
''' took, so a later DoStart with the same URL expects that duration.
''' </summary>
Public Class AutoProgress
    Public HowManySecondsShouldThisTake As Integer = 15
    Public miStartTicks As Integer
    Public miFinishTicks As Integer
    Private msUrl As String = ""

    Private Shared moTimes As New Generic.Dictionary(Of String, Integer)

    Public Sub DoStart(ByVal url As String)
        ' With no entry for the URL, the previous or default duration stays in force.
        If moTimes.ContainsKey(url) Then
            Me.HowManySecondsShouldThisTake = moTimes(url)
        End If
        Me.DoStart()
        ' This is set after DoStart so that DoStop can record the duration under this URL.
        Me.msUrl = url
    End Sub

    Public Sub DoStart()
        Try
            Me.Visible = True
            Me.prgProgress.Value = 0
            Me.tmrUpdate.Enabled = True
            Me.miStartTicks = Environment.TickCount
            Me.miFinishTicks = Me.miStartTicks + Me.HowManySecondsShouldThisTake * 1000
            Me.mUpdatePerc(0)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mUpdatePerc(ByVal percent As Integer)
        Me.lblPerc.Text = percent.ToString & "%"
    End Sub

    Public Sub DoStop()
        Try
            Me.tmrUpdate.Enabled = False
            Me.prgProgress.Value = 100
            Me.prgProgress.Update()
            If moTimes.ContainsKey(msUrl) Then
                moTimes.Remove(msUrl)
            End If
            ' Elapsed time is rounded to whole seconds, so 7600 ms is stored as 8.
            moTimes.Add(Me.msUrl, CInt(Math.Round((Environment.TickCount - Me.miStartTicks) / 1000, 0)))
            Me.mUpdatePerc(100)
        Catch ex As Exception

        Finally
            Me.Visible = False
        End Try
    End Sub

    Private Sub tmrUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        Try
            'end this on me if:
            ' (1) the progress bar value is over ninety percent already
            ' (2) we're over the finishing time

            Me.tmrUpdate.Enabled = False
            If Me.prgProgress.Value > 90 Then Exit Sub
            If Environment.TickCount > Me.miFinishTicks Then Exit Sub
            ' For example, 15 s expected and 6000 ms elapsed gives 100 × 6000 / 15000 = 40.
            Dim liPerc As Integer = CInt(Math.Round(100 * ((Environment.TickCount - Me.miStartTicks) / (Me.miFinishTicks - Me.miStartTicks)), 0))
            Me.mUpdatePerc(liPerc)
            If liPerc < 100 Then
                Me.prgProgress.Value = liPerc
            End If
        Catch ex As Exception

        Finally
            ' This runs even after the Exit Sub lines above, so the timer keeps ticking and only
            ' the update is skipped.
            Me.tmrUpdate.Enabled = True
        End Try
    End Sub
End Class
