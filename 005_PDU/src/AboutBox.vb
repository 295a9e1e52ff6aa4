Imports UtilLib

''' <summary>
''' Shows the program's name, version, copyright and company as the assembly states them.
''' </summary>
Public Class AboutBox
    ''' <summary>
    ''' Stays Nothing until SetTrans is called. AboutBox_Load reads it, so SetTrans must run before
    ''' the form loads for translated text to appear.
    ''' </summary>
    Dim obj_Trans As Translation = Nothing

    Public Sub SetTrans(ByRef trans As Translation)
        obj_Trans = trans
    End Sub

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim title As String = My.Application.Info.Title
        ' With no Title attribute, the assembly name is used with anything after its last dot
        ' removed, so "Pdu.Tool" would show as "Pdu".
        If String.IsNullOrEmpty(title) Then
            title = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        ' Falls back to fixed English text when SetTrans was never called.
        If Not obj_Trans Is Nothing Then
            ' The title appears only where the translated text contains PRODUCTNAME. Otherwise the
            ' loaded string is shown unchanged.
            Me.Text = obj_Trans.LoadResourceString("ABOUTDLG_TITLE").Replace("PRODUCTNAME", title)
            Me.LabelVersion.Text = obj_Trans.LoadResourceString("ABOUTDLG_VERSION") & " " & My.Application.Info.Version.ToString()
        Else
            Me.Text = "About " & title
            Me.LabelVersion.Text = "Version " & My.Application.Info.Version.ToString()
        End If
        ' These labels skip translation and show the assembly attributes exactly as stored.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
End Class
