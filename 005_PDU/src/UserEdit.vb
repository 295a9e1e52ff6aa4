Imports System.Windows.Forms
Public Class UserEdit
    ''' <summary>
    ''' Optional translator; while it is Nothing, the load handler keeps the designer's column
    ''' header texts.
    ''' </summary>
    Dim trans As UtilLib.Translation
    Sub SetTrans(ByRef trans As UtilLib.Translation)
        Me.trans = trans
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' DialogResult is the value ShowDialog returns once the form closes.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Linear scan that returns the first UserPerm in perms whose group name equals group, or
    ''' Nothing when no entry matches or the list is empty.
    ''' </summary>
    Private Function getPerm(ByVal perms As ArrayList, ByVal group As String) As BaseClasses.UserPerm
        Dim len As Integer = perms.Count
        Dim i As Integer = 0
        Dim p As BaseClasses.UserPerm
        Do While (i < len)
            p = perms.Item(i)
            If (p.getGroupname = group) Then
                Return p
            End If
            i += 1
        Loop
        Return Nothing
    End Function
    Public Sub setUsername(ByVal u As String)
        Me.lblUsername.Text = u
    End Sub
    ''' <summary>
    ''' Adds one grid row per group: column 0 holds the name, and columns 1 and 2 hold the read and
    ''' write checkboxes. Permission 2 checks only write, 1 checks only read, and any other value
    ''' checks neither.
    ''' </summary>
    Public Sub setGroups(ByVal groups As ArrayList, ByVal ups As ArrayList)
        Dim len As Integer = groups.Count
        Dim i As Integer = 0
        Dim g As BaseClasses.Group
        Dim p As BaseClasses.UserPerm

        Do While (i < len)
            Dim perms(2) As Object
            g = groups.Item(i)
            perms(0) = g.getGroupname
            p = getPerm(ups, g.getGroupname)

            ' A group with no matching UserPerm leaves both checkbox values as Nothing.
            If (Not p Is Nothing) Then
                If (p.getPermission = 2) Then
                    perms(1) = False
                    perms(2) = True
                ElseIf (p.getPermission = 1) Then
                    perms(1) = True
                    perms(2) = False
                Else
                    perms(1) = False
                    perms(2) = False
                End If
            End If
            ' The object array fills the row's cells in column order.
            dgvGroup.Rows.Add(perms)
            i += 1
        Loop

        'Sort sa Group name
        dgvGroup.Sort(dgvGroup.Columns.Item(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' Writes the grid back into ups, adding a new UserPerm for any group that has none yet. For
    ''' example, read checked and write unchecked stores 1.
    ''' </summary>
    Public Sub updatePerms(ByRef ups As ArrayList, ByVal username As String)
        Dim len As Integer = dgvGroup.Rows.Count
        Dim i As Integer = 0
        Dim gname As String
        Dim row As System.Windows.Forms.DataGridViewRow
        Dim p As BaseClasses.UserPerm

        Do While (i < len)
            row = dgvGroup.Rows.Item(i)
            ' Assumes every row has a group name in cell 0.
            gname = row.Cells(0).Value.ToString
            p = getPerm(ups, gname)

            If (p Is Nothing) Then
                p = New BaseClasses.UserPerm
                p.setGroupname(gname)
                p.setUsername(username)
                ups.Add(p)
            End If

            ' Write is tested first, so it wins if both boxes are checked. An unset cell holds
            ' Nothing, which converts to False here.
            If (row.Cells(2).Value) Then
                p.setPermission(2)
            ElseIf (row.Cells(1).Value) Then
                p.setPermission(1)
            Else
                p.setPermission(0)
            End If

            i += 1
        Loop

    End Sub

    Private Sub dgvGroup_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvGroup.CellContentClick
        ' Ignores clicks on the name column and on the header row.
        If (e.ColumnIndex <= 0 OrElse e.RowIndex < 0) Then
            Return
        End If
        ' Keeps read and write mutually exclusive: the clicked box toggles and the other one is
        ' cleared, so a row has at most one box checked.
        Dim is_read As Boolean = False
        If (e.ColumnIndex = 1) Then is_read = True
        Dim rd As DataGridViewCheckBoxCell = dgvGroup.Rows.Item(e.RowIndex).Cells(1)
        Dim wr As DataGridViewCheckBoxCell = dgvGroup.Rows.Item(e.RowIndex).Cells(2)
        If (is_read) Then
            wr.Value = False
            If (rd.Value) Then
                rd.Value = False
            Else
                rd.Value = True
            End If
        Else
            rd.Value = False
            If (wr.Value) Then
                wr.Value = False
            Else
                wr.Value = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Headers are only translated if SetTrans was called before the form loads.
    ''' </summary>
    Private Sub UserEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (Not trans Is Nothing) Then
            Group.HeaderText = trans.LoadResourceString("gl_group")
            Read.HeaderText = trans.LoadResourceString("gl_read")
            Write.HeaderText = trans.LoadResourceString("gl_write")
        End If

    End Sub
End Class
