' Dialog that shows whether a service is running and lets the user start, stop or restart it
' through a ServiceCtrl.ServiceCtrl instance. initDialog must be called first: it stores the
' controller, paints the current status and turns on StatusTimer, while SetTrans optionally
' supplies localized status text. Each action handler clears timerStarted, disables the buttons,
' runs the call, then refreshes the status and turns ticks back on. StatusTimer ticks re-poll the
' status only while timerStarted is true.
Imports ServiceCtrl

Public Class ServiceCtrlDlg

    Private serviceController As ServiceCtrl.ServiceCtrl
    ''' <summary>
    ''' Gates StatusTimer_Tick. It is False until initDialog and during each action, so a tick that
    ''' fires while an error box is open cannot re-enable buttons mid-operation.
    ''' </summary>
    Private timerStarted As Boolean = False
    ''' <summary>
    ''' Optional; while Nothing, checkServiceStatus falls back to the English "Started" and
    ''' "Stopped" text.
    ''' </summary>
    Private trans As UtilLib.Translation

    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub


    Public Sub SetTrans(ByRef trans As UtilLib.Translation)
        Me.trans = trans
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Cleared so any tick that fires before the form finishes closing does nothing.
        timerStarted = False
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        timerStarted = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub disableAllButtons()
        StartButton.Enabled = False
        StopButton.Enabled = False
        RestartButton.Enabled = False
        Me.OkButton.Enabled = False
        Me.CancelButton.Enabled = False
    End Sub

    Private Sub enableOKCancel()
        Me.OkButton.Enabled = True
        Me.CancelButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Maps IsServiceStarted to the label and buttons: 1 enables Stop and Restart only, 0 enables
    ''' Start only, and -1 disables all three. Any other value leaves them unchanged. Exceptions are
    ''' swallowed, including the one a call before initDialog would raise, so the previous display
    ''' stays.
    ''' </summary>
    Private Sub checkServiceStatus()
        Try
            Dim status As Integer = serviceController.IsServiceStarted()
            If (status = 1) Then
                Me.StatusLabel.ForeColor = Color.Blue

                If (Not trans Is Nothing) Then
                    Me.StatusLabel.Text = trans.LoadResourceString("SERVICE_STARTED")
                Else
                    Me.StatusLabel.Text = "Started"
                End If

                StartButton.Enabled = False
                StopButton.Enabled = True
                RestartButton.Enabled = True
            ElseIf (status = 0) Then
                Me.StatusLabel.ForeColor = Color.Red

                If (Not trans Is Nothing) Then
                    Me.StatusLabel.Text = trans.LoadResourceString("SERVICE_STOPPED")
                Else
                    Me.StatusLabel.Text = "Stopped"
                End If


                StartButton.Enabled = True
                StopButton.Enabled = False
                RestartButton.Enabled = False
            ElseIf (status = -1) Then
                Me.StatusLabel.ForeColor = Color.Blue
                ' Unlike the other two states, this text is not looked up through trans.
                Me.StatusLabel.Text = "Unknown"

                StartButton.Enabled = False
                StopButton.Enabled = False
                RestartButton.Enabled = False
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Called before the dialog is popup
    ''' </summary>
    ''' <param name="ctrl">Service controller</param>
    ''' <remarks></remarks>
    Public Sub initDialog(ByRef ctrl As ServiceCtrl.ServiceCtrl)
        ' The controller must be stored before checkServiceStatus uses it.
        serviceController = ctrl
        checkServiceStatus()

        ' The flag is set before the timer starts so the first tick already refreshes.
        timerStarted = True
        StatusTimer.Enabled = True
    End Sub

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        timerStarted = False
        Me.Cursor = Cursors.WaitCursor
        disableAllButtons()

        ' If this throws, the error is shown and the lines below still restore the buttons and
        ' ticks.
        Try
            serviceController.StartService()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        checkServiceStatus()
        ' disableAllButtons also turned off OK and Cancel, and checkServiceStatus only sets Start,
        ' Stop and Restart, so this restores them.
        enableOKCancel()

        Me.Cursor = Cursors.Default
        timerStarted = True
    End Sub

    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        timerStarted = False
        Me.Cursor = Cursors.WaitCursor
        disableAllButtons()

        Try
            serviceController.StopService()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        checkServiceStatus()
        enableOKCancel()

        Me.Cursor = Cursors.Default
        timerStarted = True
    End Sub

    ''' <summary>
    ''' Same sequence as StartButton_Click, applied to RestartService.
    ''' </summary>
    Private Sub RestartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartButton.Click
        timerStarted = False
        Me.Cursor = Cursors.WaitCursor
        disableAllButtons()

        Try
            serviceController.RestartService()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        checkServiceStatus()
        enableOKCancel()

        Me.Cursor = Cursors.Default
        timerStarted = True
    End Sub

    Private Sub StatusTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusTimer.Tick
        ' Skips the poll while an action runs or before initDialog.
        If (timerStarted = False) Then
            Return
        End If
        checkServiceStatus()
    End Sub

End Class
