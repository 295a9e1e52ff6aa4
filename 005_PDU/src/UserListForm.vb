' Form that keeps user, permission and group data-access objects from its constructor for its Load
' handler to use.
Imports UtilLib

Public Class UserListForm
    Dim m_DaoUser As DbDao.DaoUser
    Dim m_DaoUserPerm As DbDao.DaoUserPerm
    Dim m_DaoGroup As DbDao.DaoGroup
    Dim m_Translation As UtilLib.Translation = Nothing

    Public Sub New(ByVal _DaoUser As DbDao.DaoUser, ByVal _DaoUserPerm As DbDao.DaoUserPerm, ByVal _DaoGroup As DbDao.DaoGroup)
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        m_DaoUser = _DaoUser
        m_DaoUserPerm = _DaoUserPerm
        m_DaoGroup = _DaoGroup
        ' Load is wired here, after the DAOs are assigned, so the handler can use them.
        AddHandler Me.Load, AddressOf UserListForm_Load
    End Sub

End Class
