Imports DbDao
Imports BaseClasses
Imports UtilLib.UtilClass

''' <summary>
''' Dialog that lists users in dgvUserList with Edit and Delete cells. It reads and writes users
''' through userdao and their permissions through userpermdao, and passes the groups from groupdao
''' to the add and edit dialogs. After an add, the grid is rebuilt from userdao; a delete removes
''' only the clicked row.
''' </summary>
Public Class UserListDlg
    Private userdao As DaoUser
    Private userpermdao As DaoUserPerm
    Private groupdao As DaoGroup
    ''' <summary>
    ''' Cap on stored users, checked before the add dialog opens: with 8 users already stored, no
    ''' add dialog is shown.
    ''' </summary>
    Private MAXUSER As Integer = 8
    Private trans As UtilLib.Translation

    ''' <summary>
    ''' The translation is handed on to the add and edit dialogs opened from this list.
    ''' </summary>
    Public Sub setTrans(ByVal trans As UtilLib.Translation)
        Me.trans = trans
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: user limit, empty name, empty password, password mismatch,
    ''' duplicate name. The first failure shows a message and ends the add with nothing stored. Only
    ''' after all pass is the enabled user persisted, then each permission from the dialog, and the
    ''' grid rebuilt.
    ''' </summary>
    Private Sub btnAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser.Click
        Dim dlg As New UserAdd
        Dim arg(2) As Object
        If userdao.count >= MAXUSER Then
            MsgBox("more than 8 user")
            dlg.Dispose()
            Exit Sub
        End If

        Dim groups As ArrayList = groupdao.items()
        Dim perms As ArrayList
        Dim perm As UserPerm

        dlg.SetTrans(trans)
        dlg.setGroups(groups)

        If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            dlg.Dispose()
            dlg = Nothing
            Exit Sub
        End If

        ' Name and both passwords are trimmed, so input of only spaces counts as empty and edge
        ' spaces never reach the stored value.
        Dim name As String = dlg.UsernameTextBox.Text.Trim()
        Dim passwd As String = dlg.PasswordTextBox.Text.Trim()
        Dim passwd_again As String = dlg.PasswordAgainTextBox.Text.Trim()

        If name.Length = 0 Then
            MsgBox("User name is empty")
            dlg.Dispose()
            dlg = Nothing
            Exit Sub
        End If

        If passwd.Length = 0 Then
            MsgBox("Password is empty")
            dlg.Dispose()
            dlg = Nothing
            Exit Sub
        End If

        If passwd <> passwd_again Then
            MsgBox("Passwords are not matched")
            dlg.Dispose()
            dlg = Nothing
            Exit Sub
        End If

        ' -1 from getIdForUsername means the name is free; any other value stops the add as a
        ' duplicate.
        Dim tmp As Integer = userdao.getIdForUsername(name)
        If tmp <> -1 Then
            MsgBox("User name " & name & " already used.")
            dlg.Dispose()
            Exit Sub
        End If

        'store user information
        Dim newuser As New User
        newuser.setUsername(name)
        ' Both name and password feed EncodeStrToMD5; EditUserEntry builds new passwords the same
        ' way.
        newuser.setPassword(EncodeStrToMD5(name, passwd))
        newuser.setEnable(True)
        userdao.persist(newuser)
        '-----------------------

        'store permission information
        perms = dlg.getPerms()
        dlg.Dispose()
        For i As Integer = 0 To perms.Count - 1
            perm = perms(i)
            userpermdao.persist(perm)
        Next

        'update dgvUserList
        updateDgvUserList()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The three DAOs are assigned before updateDgvUserList runs, since that method reads
    ''' userdao.items().
    ''' </summary>
    Public Sub New(ByVal user As DaoUser, ByVal userperm As DaoUserPerm, ByVal group As DaoGroup)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        userdao = user
        userpermdao = userperm
        groupdao = group

        updateDgvUserList()
    End Sub

    ''' <summary>
    ''' Each row holds the name, an "Edit" label and, for every user but "admin", a "Delete" label.
    ''' The blank Delete cell for admin matches DeleteUserEntry, which ignores that name.
    ''' </summary>
    Private Sub updateDgvUserList()
        'clear all rows
        dgvUserList.Rows.Clear()

        'insert all rows
        Dim users As ArrayList = userdao.items()
        For i As Integer = 0 To users.Count - 1
            Dim arg(2) As Object
            Dim u As User = users(i)
            Dim name As String = u.getUsername()
            arg(0) = name
            arg(1) = "Edit"
            If CStr(arg(0)) <> "admin" Then
                arg(2) = "Delete"
            Else
                arg(2) = ""
            End If

            dgvUserList.Rows.Add(arg)
        Next
    End Sub

    ''' <summary>
    ''' "admin" gets a password-only dialog, so its permissions are never edited here. Other users
    ''' get UserEdit, where on OK the permissions are written before any password change. In both
    ''' paths an empty password field leaves the password as it was, and a mismatch only shows a
    ''' message.
    ''' </summary>
    Private Sub EditUserEntry(ByVal username As String)
        If username = "admin" Then
            Dim urdlg As New UserAdminEdit
            urdlg.setUsername(username)
            Dim adminResult As DialogResult = urdlg.ShowDialog()
            If adminResult = Windows.Forms.DialogResult.Cancel Then
                urdlg.Dispose()
                Exit Sub
            End If
            Dim passwd As String = urdlg.txtPassword.Text.Trim()
            Dim passwd_again As String = urdlg.txtPasswdAgain.Text.Trim()

            If passwd.Length > 0 Then
                If (passwd = passwd_again) Then
                    Dim userd As User = userdao.getItemByUsername(username)
                    If Not userd Is Nothing Then
                        userd.setPassword(EncodeStrToMD5(username, passwd))
                        userdao.update(userd)
                    Else
                        MsgBox("internal error: admin not found in user list")
                    End If
                Else
                    MsgBox("Password not match !")
                End If
            End If
            urdlg.Dispose()
            Exit Sub
        End If

        Dim dlg As New UserEdit
        Dim perms As ArrayList = userpermdao.getItemsByUsername(username)
        Dim result As DialogResult

        dlg.SetTrans(trans)
        dlg.setUsername(username)
        dlg.setGroups(groupdao.items(), perms)
        result = dlg.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            ' updatePerms works on the perms list read before the dialog was shown, and updates
            ' writes that same list back.
            dlg.updatePerms(perms, username)
            userpermdao.updates(perms)

            Dim passwd As String = dlg.txtPassword.Text.Trim()
            Dim passwd_again As String = dlg.txtPasswdAgain.Text.Trim()

            If passwd.Length > 0 Then
                If (passwd = passwd_again) Then
                    Dim userd As User = userdao.getItemByUsername(username)
                    If Not userd Is Nothing Then
                        userd.setPassword(EncodeStrToMD5(username, passwd))
                        userdao.update(userd)
                    Else
                        MsgBox("internal error: " & username & "not found in user list")
                    End If
                Else
                    MsgBox("Password not match !")
                End If
            End If
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' row must be the grid index of username, because the grid is not rebuilt and only that row is
    ''' removed. For "admin" the method returns without asking.
    ''' </summary>
    Private Sub DeleteUserEntry(ByVal username As String, ByVal row As Integer)
        Dim result As DialogResult
        If username = "admin" Then
            Exit Sub
        End If

        result = MessageBox.Show("Do you really want to delete """ + username + """?", _
                                 "User Delete Confirmation", _
                                 MessageBoxButtons.YesNo, _
                                 MessageBoxIcon.Question)

        ' Any answer other than Yes, including closing the box, leaves the user and permissions in
        ' place.
        If result <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        'remove user
        userdao.removeItemByUsername(username)

        'remove permission
        userpermdao.removeItemByUsername(username)

        'update dgvUserList
        dgvUserList.Rows.RemoveAt(row)
    End Sub


    Private Sub dgvUserList_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUserList.CellContentClick
        Dim column As Integer = e.ColumnIndex
        Dim row As Integer = e.RowIndex

        ' Clicks on the header arrive with RowIndex -1 and are ignored.
        If row < 0 Then
            Exit Sub
        End If

        ' Column 0 holds the name, and columns 1 and 2 are the Edit and Delete cells filled by
        ' updateDgvUserList, so these indices must stay in step with that method.
        If column = 1 Then
            EditUserEntry(dgvUserList.Rows(row).Cells(0).Value)
        ElseIf column = 2 Then
            DeleteUserEntry(dgvUserList.Rows(row).Cells(0).Value, row)
        End If
    End Sub
End Class
