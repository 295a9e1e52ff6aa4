Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DbDao.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property DbDao_Select_Count() As String
            Get
                Return ResourceManager.GetString("DbDao_Select_Count", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Insert_Into() As String
            Get
                Return ResourceManager.GetString("DbDao_Insert_Into", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Insert_sep() As String
            Get
                Return ResourceManager.GetString("DbDao_Insert_sep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Select_From() As String
            Get
                Return ResourceManager.GetString("DbDao_Select_From", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Select() As String
            Get
                Return ResourceManager.GetString("DbDao_Select", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_From() As String
            Get
                Return ResourceManager.GetString("DbDao_From", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Delete_From() As String
            Get
                Return ResourceManager.GetString("DbDao_Delete_From", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Update() As String
            Get
                Return ResourceManager.GetString("DbDao_Update", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Update_Group() As String
            Get
                Return ResourceManager.GetString("DbDao_Update_Group", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Set_start() As String
            Get
                Return ResourceManager.GetString("DbDao_Set_start", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Set_end() As String
            Get
                Return ResourceManager.GetString("DbDao_Set_end", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_Where_id() As String
            Get
                Return ResourceManager.GetString("DbDao_Where_id", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_order_by_id() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_order_by_id", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_where_UserName() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_where_UserName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_where_Groupname() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_where_Groupname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_where_pk() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_where_pk", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_update_Groupname() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_update_Groupname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tbd_user() As String
            Get
                Return ResourceManager.GetString("DbDao_tbd_user", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tbd_usrview() As String
            Get
                Return ResourceManager.GetString("DbDao_tbd_usrview", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_insert_user() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_insert_user", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_set_user() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_set_user", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tbd_userperm() As String
            Get
                Return ResourceManager.GetString("DbDao_tbd_userperm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tbd_usrperm_view() As String
            Get
                Return ResourceManager.GetString("DbDao_tbd_usrperm_view", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_insert_userperm() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_insert_userperm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DbDao_tpl_set_userperm() As String
            Get
                Return ResourceManager.GetString("DbDao_tpl_set_userperm", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
