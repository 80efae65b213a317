''' <summary>
''' A modal dialog that edits the web-service and notification settings of a Configuration object.
''' Display copies the object's values into the controls while a loading flag suppresses change
''' tracking, then calls StateHandler to set which controls are enabled before showing the form.
''' Edits after loading raise SomethingChanged, which marks the form dirty and re-evaluates
''' enablement, so OK becomes available only after a change and never in read-only mode. When the
''' dialog returns OK and is not read-only, the control values are written back into the same
''' Configuration object.
''' </summary>
Public Class frmWS10Config

    ''' <summary>
    ''' True while Display fills the controls, so the change events those assignments raise do not
    ''' mark the form dirty.
    ''' </summary>
    Private mblnLoading As Boolean = False
    ''' <summary>
    ''' Set by SomethingChanged once a watched control changes after loading; StateHandler enables
    ''' OK only while this is True.
    ''' </summary>
    Private mblnDirty As Boolean = False
    ''' <summary>
    ''' When True, StateHandler disables the editing controls and OK, and Display skips the
    ''' write-back even if the dialog somehow returns OK.
    ''' </summary>
    Private mblnreadOnly As Boolean = False

    ''' <summary>
    ''' Edited in place, so the caller sees saved changes through its own reference.
    ''' </summary>
    Private mobjConfiguration As Configuration

    Public Sub Display(ByVal objConfiguration As Configuration, ByVal blnReadOnly As Boolean)

        mblnLoading = True

        mobjConfiguration = objConfiguration
        mblnreadOnly = blnReadOnly

        With mobjConfiguration
            chkPOSEnabled.Checked = .InterfaceEnabled
            txtURL.Text = .WS10URL
            txtDefaultTimeOutSecs.Text = .DefaultTimeOutSecs

            chkAssignServers.Checked = .AssignServers
            chkCacheServers.Checked = .CacheServers
            txtRefreshInterval.Text = .CachedServersRefreshInterval

            ' Any mode value other than the auto and manual constants selects the not-implemented
            ' option, and saving then writes the NOT_IMPLEMENTED constant.
            Select Case .GetBillDetailsMode
                Case Configuration.POS_GET_BILL_DETAILS_MODE_AUTO
                    radAutomatically.Checked = True
                Case Configuration.POS_GET_BILL_DETAILS_MODE_MANUAL
                    radManually.Checked = True
                Case Else
                    radNotImplemented.Checked = True
            End Select

            chkTxImplemented.Checked = .GetTransactionsImplemented
            txtTxTimeOutSecs.Text = .GetTransactionsTimeOutSecs

            chkPOSNotifications.Checked = .POSNotifications

            ' Only the HIGHEST constant selects radHighest; any other stored value is shown as
            ' latest and is saved back as LATEST.
            If .MealStatusNotificationsForGroups = Configuration.POS_MS_NOTIFICATIONS_FOR_GROUPS_HIGHEST Then
                radHighest.Checked = True
            Else
                radLatest.Checked = True
            End If

            If .TableNotificationsForGroups = Configuration.POS_T_NOTIFICATION_FOR_GROUPS_ALL Then
                radAll.Checked = True
            Else
                radAny.Checked = True
            End If

            chkReAllocate.Checked = .ReAllocateTablesIfTablesConflict

        End With

        ' Cleared before StateHandler so that later user edits are counted as changes.
        mblnLoading = False

        ' Called explicitly because the change events raised during loading were ignored; OK
        ' starts disabled since nothing is dirty yet.
        StateHandler()


        ' ShowDialog blocks until OK or Cancel closes the form; the text box values are assigned
        ' to the configuration properties as text, relying on implicit conversion.
        If Me.ShowDialog = Windows.Forms.DialogResult.OK And Not mblnreadOnly Then
            With mobjConfiguration
                .InterfaceEnabled = chkPOSEnabled.Checked
                .WS10URL = txtURL.Text
                .DefaultTimeOutSecs = txtDefaultTimeOutSecs.Text
                .AssignServers = chkAssignServers.Checked
                .CacheServers = chkCacheServers.Checked
                .CachedServersRefreshInterval = txtRefreshInterval.Text
                If radAutomatically.Checked Then
                    .GetBillDetailsMode = Configuration.POS_GET_BILL_DETAILS_MODE_AUTO
                ElseIf radManually.Checked Then
                    .GetBillDetailsMode = Configuration.POS_GET_BILL_DETAILS_MODE_MANUAL
                Else
                    .GetBillDetailsMode = Configuration.POS_GET_BILL_DETAILS_MODE_NOT_IMPLEMENTED
                End If
                .GetTransactionsImplemented = chkTxImplemented.Checked
                .GetTransactionsTimeOutSecs = txtTxTimeOutSecs.Text
                .POSNotifications = chkPOSNotifications.Checked
                If radHighest.Checked Then
                    .MealStatusNotificationsForGroups = Configuration.POS_MS_NOTIFICATIONS_FOR_GROUPS_HIGHEST
                Else
                    .MealStatusNotificationsForGroups = Configuration.POS_MS_NOTIFICATIONS_FOR_GROUPS_LATEST
                End If
                If radAll.Checked Then
                    .TableNotificationsForGroups = Configuration.POS_T_NOTIFICATION_FOR_GROUPS_ALL
                Else
                    .TableNotificationsForGroups = Configuration.POS_T_NOTIFICATION_FOR_GROUPS_ANY
                End If
                .ReAllocateTablesIfTablesConflict = chkReAllocate.Checked
            End With
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult here is what makes ShowDialog in Display return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub StateHandler()

        ' OK needs both a change and write access.
        OK_Button.Enabled = mblnDirty And Not mblnreadOnly
        chkPOSEnabled.Enabled = Not mblnreadOnly
        txtURL.Enabled = chkPOSEnabled.Checked And Not mblnreadOnly
        If txtURL.Enabled Then
            txtURL.BackColor = SystemColors.Window
        Else
            ' Disabled text boxes get the ButtonFace background so they look inactive.
            txtURL.BackColor = SystemColors.ButtonFace
        End If

        txtDefaultTimeOutSecs.Enabled = chkPOSEnabled.Checked And Not mblnreadOnly
        If txtDefaultTimeOutSecs.Enabled Then
            txtDefaultTimeOutSecs.BackColor = SystemColors.Window
        Else
            txtDefaultTimeOutSecs.BackColor = SystemColors.ButtonFace
        End If

        chkAssignServers.Enabled = chkPOSEnabled.Checked And Not mblnreadOnly
        ' Caching depends on server assignment, and the refresh interval also needs caching
        ' checked; with POS enabled, assign checked and cache unchecked, the interval box is
        ' disabled.
        chkCacheServers.Enabled = chkPOSEnabled.Checked And chkAssignServers.Checked And Not mblnreadOnly
        txtRefreshInterval.Enabled = chkCacheServers.Enabled And chkCacheServers.Checked And chkAssignServers.Checked And Not mblnreadOnly
        If txtRefreshInterval.Enabled Then
            txtRefreshInterval.BackColor = SystemColors.Window
        Else
            txtRefreshInterval.BackColor = SystemColors.ButtonFace
        End If

        frGetBillDetails.Enabled = chkPOSEnabled.Checked And Not mblnreadOnly

        chkTxImplemented.Enabled = chkPOSEnabled.Checked And Not mblnreadOnly
        txtTxTimeOutSecs.Enabled = chkTxImplemented.Enabled And chkTxImplemented.Checked And Not mblnreadOnly
        If txtTxTimeOutSecs.Enabled Then
            txtTxTimeOutSecs.BackColor = SystemColors.Window
        Else
            txtTxTimeOutSecs.BackColor = SystemColors.ButtonFace
        End If

        chkPOSNotifications.Enabled = chkPOSEnabled.Checked And Not mblnreadOnly
        ' Not tested against read-only directly; the read-only rule is carried through
        ' chkPOSNotifications.Enabled.
        frPOSNotifications.Enabled = chkPOSNotifications.Enabled And chkPOSNotifications.Checked
    End Sub

    Private Sub NumericalTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTxTimeOutSecs.Leave, txtRefreshInterval.Leave, txtDefaultTimeOutSecs.Leave
        ' Non-numeric text becomes "0", and numeric text is rounded by CInt using banker's
        ' rounding, so "12.5" becomes 12 and "13.5" becomes 14; the rewrite can also raise
        ' TextChanged and mark the form dirty.
        If Not IsNumeric(sender.Text) Then
            sender.Text = "0"
        Else
            sender.Text = CInt(sender.Text)
        End If
    End Sub

    Private Sub SomethingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCacheServers.CheckedChanged, txtURL.TextChanged, _
    chkAssignServers.CheckedChanged, txtRefreshInterval.TextChanged, _
    radManually.CheckedChanged, radAutomatically.CheckedChanged, _
    chkTxImplemented.CheckedChanged, txtTxTimeOutSecs.TextChanged, _
    chkPOSNotifications.CheckedChanged, _
    radLatest.CheckedChanged, radHighest.CheckedChanged, _
    radAny.CheckedChanged, radAll.CheckedChanged, chkPOSEnabled.CheckedChanged, _
    txtDefaultTimeOutSecs.TextChanged

        ' Ignores events raised while Display is filling the controls.
        If Not mblnLoading Then
            mblnDirty = True
            StateHandler()
        End If
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            Dim frmT As New frmTest

            ' Tests the URL currently typed in the box, not the stored value; any exception is
            ' shown in a message box instead of propagating.
            frmT.Display(txtURL.Text, Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
