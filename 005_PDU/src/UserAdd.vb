' Collects a new user's name and an access level for each group. The caller hands over a
' Translation through SetTrans before showing the dialog so Load can relabel the columns, fills
' the grid with setGroups, and after OK reads the result from getPerms. The click handler keeps
' the read and write boxes of a row mutually exclusive, and getPerms turns each grid row into one
' UserPerm.
Imports BaseClasses
Imports UtilLib

Public Class UserAdd
    Dim trans As Translation

    Public Sub SetTrans(ByRef trans As Translation)
        Me.trans = trans
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub setGroups(ByVal groups As ArrayList)

        Dim i As Integer
        Dim groupcount As Integer = groups.Count
        Dim currentgroup As [Group]
        ' Row layout is group name, read flag, write flag; the same array is reused for every
        ' group, only the name changes, so each group starts with both boxes unchecked.
        Dim row(2) As Object
        row(1) = False
        row(2) = False
        For i = 0 To groupcount - 1
            currentgroup = groups(i)
            row(0) = currentgroup.getGroupname
            Me.PermissionGrid.Rows.Add(row)
        Next

    End Sub


    Public Function getPerms() As ArrayList
        Dim i As Integer
        Dim groupcount As Integer = Me.PermissionGrid.Rows.Count
        Dim up As UserPerm
        Dim groups As New ArrayList
        Dim row As DataGridViewRow
        For i = 0 To groupcount - 1
            up = New UserPerm
            ' Every permission carries the trimmed user name from the text box, so all entries
            ' share one name.
            up.setUsername(Me.UsernameTextBox.Text.Trim())

            row = Me.PermissionGrid.Rows(i)

            up.setGroupname(row.Cells(0).Value.ToString)

            ' Write is tested first, so a row with both flags set would become READWRITE; a row
            ' with neither becomes DEACTIVATED.
            If CBool(row.Cells(2).Value) Then
                up.setPermission(AccessType.READWRITE)
            ElseIf CBool(row.Cells(1).Value) Then
                up.setPermission(AccessType.READ)
            Else
                up.setPermission(AccessType.DEACTIVATED)
            End If
            groups.Add(up)
        Next
        Return groups
    End Function

    Private Sub dgvGroup_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles PermissionGrid.CellContentClick

        ' Clicks on the group name column or on the header row are ignored.
        If e.ColumnIndex <= 0 OrElse e.RowIndex < 0 Then
            Return
        End If

        Dim read As Boolean = False
        If e.ColumnIndex = 1 Then
            read = True
        End If

        Dim cbcread As DataGridViewCheckBoxCell = Me.PermissionGrid.Rows.Item(e.RowIndex).Cells(1)
        Dim cbcwrite As DataGridViewCheckBoxCell = Me.PermissionGrid.Rows.Item(e.RowIndex).Cells(2)

        ' Clicking either box clears the other and toggles the clicked one; for example, clicking
        ' write on a read row leaves only write checked.
        If read Then
            cbcwrite.Value = False
            If CBool(cbcread.Value) Then
                cbcread.Value = False
            Else
                cbcread.Value = True
            End If
        Else
            cbcread.Value = False
            If CBool(cbcwrite.Value) Then
                cbcwrite.Value = False
            Else
                cbcwrite.Value = True
            End If
        End If
    End Sub

    Private Sub UserAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without SetTrans, the designer's header texts stay.
        If Not trans Is Nothing Then
            Me.GroupColumn.HeaderText = trans.LoadResourceString("usrdlg.0016")
            Me.ReadColumn.HeaderText = trans.LoadResourceString("usrdlg.0009")
            Me.WriteColumn.HeaderText = trans.LoadResourceString("usrdlg.0017")
        End If
    End Sub
End Class
