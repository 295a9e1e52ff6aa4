Imports System.Data.Odbc
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BaseClasses
Imports DbDao
Imports PDU
Imports UtilLib
Imports Xunit

''' <summary>
''' The administration dialogs driven through their own handlers: users against the database
''' pdutest_admin (the wizard's schema, which seeds admin/admin), general settings against a
''' settings file of its own, service control against the ServiceController stand-in. A modal
''' dialog or message box that a handler opens is answered, in order, by the steps given to Answer.
''' DaoGroup.items() fails on its hidden SQL, so the user list hands its dialogs no groups; the
''' permission grid is filled here from Group objects.
''' </summary>
<Collection("forms")>
Public Class PduAdminTests
    ''' <summary>
    ''' Instance members of either visibility, so Member and Run reach a dialog's designer controls
    ''' and its private event handlers as well as its public methods.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    ''' <summary>
    ''' Three DAOs on the one connection made in the constructor; each test hands them to the
    ''' dialogs, so the dialogs and the assertions below read the same tables.
    ''' </summary>
    Private ReadOnly users As New DaoUser, perms As New DaoUserPerm, groups As New DaoGroup

    ''' <summary>
    ''' xunit makes a new instance for every test, so this runs before each one; the tests assume
    ''' only the seeded admin and root users exist afterwards, e.g. the limit test counts those 2
    ''' plus its own 6.
    ''' </summary>
    Public Sub New()
        ' Under WinForms' own context on this thread xunit would run other classes' tests inside
        ' a dialog's message loop; the thread keeps xunit's.
        If TypeOf Threading.SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then WindowsFormsSynchronizationContext.Uninstall()
        ' Without this, the next control to create its handle on this thread would install the
        ' WinForms context again.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Dim db As New OdbcConnectionWrapper
        DaoDb.Create(db, "pdutest_admin")
        ' All three DAOs use the connection just passed to DaoDb.Create.
        users.setDB(db, False) : perms.setDB(db, False) : groups.setDB(db, False)
    End Sub

    ''' <summary>
    ''' Reads a member by name as Object, so callers set Text, Checked or SelectedIndex late-bound;
    ''' VB turns WithEvents controls into properties, which is why this looks for a property and not
    ''' a field. A wrong name makes GetProperty return Nothing and the call throw.
    ''' </summary>
    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetProperty(name, Flags).GetValue(o, Nothing)
    End Function

    ''' <summary>
    ''' Calls a method by name with the given arguments, an event handler taking Nothing as sender;
    ''' an exception inside it arrives wrapped in a TargetInvocationException.
    ''' </summary>
    Private Shared Function Run(ByVal o As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, Flags).Invoke(o, args)
    End Function

    ''' <summary>Runs a dialog's OK handler once the step that asks for it has returned.</summary>
    Private Shared Sub ClickOk(ByVal f As Form)
        ' Posting the click lets the timer tick that ran the step return first; the OK handler may
        ' then open its own modal message box, and later ticks stay free to answer it.
        f.BeginInvoke(New MethodInvoker(Sub() Run(f, "OK_Button_Click", Nothing, EventArgs.Empty)))
    End Sub

    ''' <summary>
    ''' Runs act; each time another form of this thread comes on top, the next step gets it. A step
    ''' that fails, or 20 s in all, cancels the open forms so that act returns.
    ''' </summary>
    Private Shared Sub Answer(ByVal act As Action, ParamArray steps() As Action(Of Form))
        ' Steps are used in the order given, one per new form on top.
        Dim todo As New Queue(Of Action(Of Form))(steps)
        ' The form the last step was given; the same form on top again gets no second step until
        ' another form has been on top in between, e.g. a dialog that a refusal message box
        ' covered and then uncovered.
        Dim last As Form = Nothing
        Dim failure As Exception = Nothing
        ' One deadline for the whole call, not one per step.
        Dim limit As DateTime = Now.AddSeconds(20)
        ' A WinForms timer ticks on this thread inside whatever modal loop is running, which is
        ' how steps reach dialogs that act has opened and is blocked on.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                Dim top As Form = Nothing
                Try
                    ' The last visible form of this thread with a handle, in OpenForms order, is
                    ' taken as the top one.
                    For Each f As Form In Application.OpenForms
                        If f.Visible And f.IsHandleCreated AndAlso Not f.InvokeRequired Then top = f
                    Next
                Catch ex As InvalidOperationException
                    ' OpenForms changed while being walked, as a form opened or closed; the next
                    ' tick looks again.
                    Return
                End Try
                If top Is Nothing Then Return
                ' After a failure or past the deadline no more steps run and each tick cancels the
                ' top form instead, so nested dialogs close one by one until act returns.
                If failure Is Nothing And Now < limit Then
                    ' Nothing new on top, or no steps left: wait for the next tick without
                    ' touching the form.
                    If top Is last Or todo.Count = 0 Then Return
                    last = top
                    Try
                        ' The step runs inside the tick; a step whose handler would open further
                        ' dialogs posts that handler, as ClickOk does.
                        todo.Dequeue()(top)
                        Return
                    Catch ex As Exception
                        failure = ex
                    End Try
                End If
                ' Reached only after a failure or once the deadline has passed.
                top.DialogResult = DialogResult.Cancel
            End Sub
        t.Start()
        Try
            act()
        Finally
            ' Stops the ticks before the checks below, so no step runs on forms of a later test.
            t.Dispose()
        End Try
        ' A failing step comes back as the inner exception of this one, after act has been let
        ' return.
        If failure IsNot Nothing Then Throw New Exception("step failed", failure)
        ' Every step must have been used: fewer dialogs than steps fails the test here.
        Assert.Empty(todo)
    End Sub

    ''' <summary>A message box: notes that it came and closes it with the given answer.</summary>
    Private Shared Function Reply(ByVal result As DialogResult) As Action(Of Form)
        ' Checks by type name, so a step meant for a message box fails, and so cancels, when some
        ' other form came on top.
        Return Sub(f)
                   Assert.Equal("MessageBoxForm", f.GetType().Name)
                   f.DialogResult = result
               End Sub
    End Function

    ''' <summary>
    ''' Opens the add dialog from the list's button, fills name and both password fields, and gives
    ''' the further steps to whatever the OK handler opens, such as a message box.
    ''' </summary>
    Private Function AddUser(ByVal list As UserListDlg, ByVal name As String, ByVal pw As String, ByVal again As String,
                             ParamArray more() As Action(Of Form)) As Boolean
        Dim steps As New List(Of Action(Of Form)) From {
            Sub(f)
                Dim d As UserAdd = CType(f, UserAdd)
                Member(d, "UsernameTextBox").Text = name
                Member(d, "PasswordTextBox").Text = pw
                Member(d, "PasswordAgainTextBox").Text = again
                ClickOk(d)
            End Sub}
        steps.AddRange(more)
        ' The add dialog always takes the first step; the list's handler returns once all its
        ' dialogs have closed.
        Answer(Sub() Run(list, "btnAddUser_Click", Nothing, EventArgs.Empty), steps.ToArray())
        ' True only when the database now has an id for the name; -1 means no such user.
        Return users.getIdForUsername(name) <> -1
    End Function

    ''' <summary>
    ''' The stored permission of the user on the named group, or -1 when the user has none for it.
    ''' </summary>
    Private Function Permission(ByVal user As String, ByVal group As String) As Integer
        For Each p As UserPerm In perms.getItemsByUsername(user)
            If p.getGroupname() = group Then Return p.getPermission()
        Next
        Return -1
    End Function

    ''' <summary>
    ''' One string per grid row, the first and third cells joined by a bar; the admin row has an
    ''' empty third cell and gives admin| .
    ''' </summary>
    Private Function Listed(ByVal list As UserListDlg) As List(Of String)
        Dim names As New List(Of String)
        For Each r As DataGridViewRow In CType(Member(list, "dgvUserList"), DataGridView).Rows
            names.Add(r.Cells(0).Value & "|" & r.Cells(2).Value)
        Next
        Return names
    End Function

    <Fact>
    Public Sub UserList_ShowsEveryUser_AdminWithoutDelete()
        Dim u As New User
        u.setUsername("viewer") : u.setPassword("x") : u.setEnable(True)
        ' Persisted before the dialog is built, so the list loads it with the seeded admin and
        ' root.
        users.persist(u)
        Dim list As New UserListDlg(users, perms, groups)
        ' Only admin's row lacks the Delete text.
        Assert.Equal({"admin|", "root|Delete", "viewer|Delete"}, Listed(list).ToArray())
    End Sub

    <Fact>
    Public Sub AddUser_StoresTheMd5Password()
        Dim list As New UserListDlg(users, perms, groups)
        Assert.True(AddUser(list, "reader", "pw1", "pw1"))
        ' The stored password is the MD5 helper's result over name and password, not the password
        ' as typed.
        Assert.Equal(UtilClass.EncodeStrToMD5("reader", "pw1"), users.getItemByUsername("reader").getPassword())
        Assert.Contains("reader|Delete", Listed(list))
    End Sub

    <Fact>
    Public Sub Permissions_OnePerGroupAdded_ThenEdited()
        Dim gs As New ArrayList
        ' Rack B is added first, so it is row 0 of the add dialog's grid.
        For Each name As String In {"Rack B", "Rack A"}
            Dim g As New Group
            g.setGroupname(name)
            gs.Add(g)
        Next
        ' Read on Rack B (row 0, column 1), then write on it, as the user list stores them.
        Dim add As New UserAdd
        add.setGroups(gs)
        Member(add, "UsernameTextBox").Text = "reader"
        Run(add, "dgvGroup_CellContentClick", Nothing, New DataGridViewCellEventArgs(1, 0))
        ' getPerms yields a UserPerm for each group, Rack A with 0 since nothing was clicked on
        ' it.
        For Each p As UserPerm In add.getPerms()
            perms.persist(p)
        Next
        ' After one read click, 1 stands for read and 0 for none.
        Assert.Equal(1, Permission("reader", "Rack B"))
        Assert.Equal(0, Permission("reader", "Rack A"))

        Dim edit As New UserEdit
        ' ups is changed in place by updatePerms and then written back by updates.
        Dim ups As ArrayList = perms.getItemsByUsername("reader")
        edit.setGroups(gs, ups)
        ' The edit grid is sorted by group name: Rack B is row 1; column 2 is write.
        Run(edit, "dgvGroup_CellContentClick", Nothing, New DataGridViewCellEventArgs(2, 1))
        edit.updatePerms(ups, "reader")
        perms.updates(ups)
        ' The write click turns Rack B's 1 into 2; Rack A keeps 0.
        Assert.Equal(2, Permission("reader", "Rack B"))
        Assert.Equal(0, Permission("reader", "Rack A"))
    End Sub

    <Fact>
    Public Sub AddUser_PasswordTypedDifferently_StoresNothing()
        Dim list As New UserListDlg(users, perms, groups)
        ' The mismatch raises a message box, answered OK, and no user id exists afterwards.
        Assert.False(AddUser(list, "reader", "pw1", "pw2", Reply(DialogResult.OK)))
        ' No permission rows were written for the refused name either.
        Assert.Empty(perms.getItemsByUsername("reader"))
    End Sub

    <Fact>
    Public Sub AddUser_OverTheLimit_IsRefusedBeforeTheDialog()
        ' Six users plus admin and root make eight.
        For i As Integer = 1 To 6
            Dim u As New User
            u.setUsername("user" & i) : u.setPassword("x") : u.setEnable(True)
            users.persist(u)
        Next
        Dim list As New UserListDlg(users, perms, groups)
        ' Only a message box comes; a step for UserAdd would be left over and fail Assert.Empty.
        Answer(Sub() Run(list, "btnAddUser_Click", Nothing, EventArgs.Empty), Reply(DialogResult.OK))
        ' Still eight: the handler added no user.
        Assert.Equal(8, users.count())
    End Sub

    <Fact>
    Public Sub EditUser_ChangesThePassword()
        Dim list As New UserListDlg(users, perms, groups)
        Assert.True(AddUser(list, "reader", "pw1", "pw1"))
        ' EditUserEntry takes the user name; for this user it opens UserEdit.
        Answer(Sub() Run(list, "EditUserEntry", "reader"),
               Sub(f)
                   Dim d As UserEdit = CType(f, UserEdit)
                   Member(d, "txtPassword").Text = "pw9"
                   Member(d, "txtPasswdAgain").Text = "pw9"
                   ClickOk(d)
               End Sub)
        ' The new hash is over the same name with the new password.
        Assert.Equal(UtilClass.EncodeStrToMD5("reader", "pw9"), users.getItemByUsername("reader").getPassword())
    End Sub

    <Fact>
    Public Sub EditAdmin_ChangesOnlyThePassword()
        Dim list As New UserListDlg(users, perms, groups)
        ' For admin the same entry point opens UserAdminEdit instead.
        Answer(Sub() Run(list, "EditUserEntry", "admin"),
               Sub(f)
                   Dim d As UserAdminEdit = CType(f, UserAdminEdit)
                   Member(d, "txtPassword").Text = "secret"
                   Member(d, "txtPasswdAgain").Text = "secret"
                   ClickOk(d)
               End Sub)
        Assert.Equal(UtilClass.EncodeStrToMD5("admin", "secret"), users.getItemByUsername("admin").getPassword())
        ' Saving this dialog gives admin no permission rows.
        Assert.Empty(perms.getItemsByUsername("admin"))
    End Sub

    <Fact>
    Public Sub DeleteUser_RemovesUserPermissionsAndRow()
        Dim list As New UserListDlg(users, perms, groups)
        Assert.True(AddUser(list, "reader", "pw1", "pw1"))
        ' reader is the third row, index 2, after admin and root; the confirmation box is answered
        ' Yes.
        Answer(Sub() Run(list, "DeleteUserEntry", "reader", 2), Reply(DialogResult.Yes))
        Assert.Equal(-1, users.getIdForUsername("reader"))
        Assert.Empty(perms.getItemsByUsername("reader"))
        ' The grid row went as well as the database rows.
        Assert.Equal({"admin|", "root|Delete"}, Listed(list).ToArray())
    End Sub

    <Fact>
    Public Sub GeneralSettings_ShownFromAndSavedToTheSettingsFile()
        ' A unique file per run, removed in Finally.
        Dim ini As String = Path.Combine(Path.GetTempPath(), "pdutest_admin_" & Guid.NewGuid().ToString("N") & ".ini")
        Try
            Dim dc As New SysConfig.SysConfig(ini)
            ' Written first so that setValue shows stored values.
            dc.setUnitPrice(0.25F) : dc.setCurrency("Euro") : dc.saveAppSettings()
            Dim d As New GeneralConfigDlg
            d.setValue(dc)
            ' Euro is the entry at index 2 of the currency list.
            Assert.Equal(2, Member(d, "cbxCurrency").SelectedIndex)
            ' The log period, not set above, shows as 15.
            Assert.Equal("15", Member(d, "txtDataLogPeriod").Text)
            ' Mail is off, so the server box is disabled.
            Assert.False(Member(d, "SMTPSvr").Enabled)
            ' A period over a day and a nameless currency are refused, the dialog staying open; then
            ' it is saved, the period in seconds.
            Dim ret As DialogResult
            ' ShowDialog returns only when the last step's OK closes the dialog, so ret tells
            ' whether it was saved.
            Answer(Sub() ret = d.ShowDialog(),
                   Sub(f)
                       Member(d, "txtUnitPrice").Text = "0.5"
                       Member(d, "rdxTempFahrenheit").Checked = True
                       Member(d, "chkMailEnable").Checked = True
                       Member(d, "SMTPSvr").Text = "127.0.0.1" : Member(d, "SMTPPort").Text = "2525" : Member(d, "SMTPAcct").Text = "pdu@example.org"
                       Member(d, "SMTPTo_2").Text = "ops@example.org"
                       ' 1441 minutes is one more than the 1440 of a day, the first refusal.
                       Member(d, "txtDataLogPeriod").Text = "1441"
                       ClickOk(d)
                   End Sub,
                   Reply(DialogResult.OK),
                   Sub(f)
                       ' The last currency, "other", needs a name.
                       Member(d, "cbxCurrency").SelectedIndex = 6
                       ' 30 minutes is in range, so only the unnamed currency is left to refuse.
                       Member(d, "txtDataLogPeriod").Text = "30"
                       ClickOk(d)
                   End Sub,
                   Reply(DialogResult.OK),
                   Sub(f)
                       ' Index 5 is saved as Yen, as read back below.
                       Member(d, "cbxCurrency").SelectedIndex = 5
                       ClickOk(d)
                   End Sub)
            Assert.Equal(DialogResult.OK, ret)
            ' getValue copies the dialog's values into dc and reports success.
            Assert.True(d.getValue(dc))

            ' A second SysConfig on the same file proves the values reached the file.
            Dim back As New SysConfig.SysConfig(ini)
            back.loadAppSettings()
            Assert.Equal(0.5F, back.getUnitPrice())
            Assert.Equal("Yen", back.getCurrency())
            ' Fahrenheit is stored as 1.
            Assert.Equal(1, back.getTemperatureTransform())
            Assert.True(back.getMailEnable())
            Assert.Equal(2525, back.getSmtpPort())
            ' The single recipient is stored between slashes.
            Assert.Equal("/ops@example.org/", back.getSmtpTo())
            ' 30 minutes is stored as 30 × 60 = 1800 seconds.
            Assert.Equal(1800, back.getCahlUpdatePeriod())
        Finally
            File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Public Sub ServiceControl_ShowsTheStateAndStopsTheService()
        ' The stand-in reports the service named in the settings as running while the process in
        ' its lock file lives; a plain process stands for the service here.
        Dim ini As String = Path.Combine(Path.GetTempPath(), "pdutest_admin_svc.ini")
        Dim lock As String = Path.Combine(Path.GetTempPath(), "pdutest_admin_svc.lock")
        ' ServiceName names the service the controller looks up.
        File.WriteAllText(ini, "[service]" & vbLf & "ServiceName=pdutest_admin_svc" & vbLf)
        ' No lock file, so the dialog must start out showing Stopped.
        File.Delete(lock)
        ' Needs a sleep program on the path; it starts before the dialog so its id can be written
        ' to the lock file later.
        Dim sleeper As Process = Process.Start(New ProcessStartInfo("sleep", "60") With {.UseShellExecute = False})
        Dim d As New ServiceCtrlDlg
        Try
            Dim dc As New SysConfig.SysConfig(ini)
            Dim ctrl As New ServiceCtrl.ServiceCtrl
            ctrl.setSysConfig(dc)
            ' initDialog reads the state once; later changes show only after a status timer tick.
            d.initDialog(ctrl)
            Assert.Equal("Stopped", Member(d, "StatusLabel").Text)
            Assert.True(Member(d, "StartButton").Enabled)
            Assert.False(Member(d, "StopButton").Enabled)

            File.WriteAllText(lock, sleeper.Id.ToString())
            ' The lock now names a live process; one tick of the status timer picks that up.
            Run(d, "StatusTimer_Tick", Nothing, EventArgs.Empty)
            Assert.Equal("Started", Member(d, "StatusLabel").Text)
            Assert.False(Member(d, "StartButton").Enabled)
            ' And evaluates both late-bound Enabled values.
            Assert.True(Member(d, "StopButton").Enabled And Member(d, "RestartButton").Enabled)

            ' Stopping must end the process itself, within the 5 s wait.
            Run(d, "StopButton_Click", Nothing, EventArgs.Empty)
            Assert.True(sleeper.WaitForExit(5000))
            ' Label and buttons are updated by the stop handler, with no tick in between.
            Assert.Equal("Stopped", Member(d, "StatusLabel").Text)
            Assert.True(Member(d, "StartButton").Enabled And Member(d, "OkButton").Enabled)
        Finally
            d.Dispose()
            ' Kill only when the stop did not happen, e.g. after an earlier assertion failed.
            If Not sleeper.HasExited Then sleeper.Kill()
            File.Delete(lock)
            File.Delete(ini)
        End Try
    End Sub

End Class
