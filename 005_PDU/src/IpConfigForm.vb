' Dialog for changing a PDU's IP settings over SNMP; the constructor keeps the SNMP wrapper and
' fills both address boxes with the current address.
Imports SnmpProtocol

Public Class IpConfigForm
    Dim m_Snmp As SNMPWp
    Dim m_strPduName As String = "Unknown"
    Dim m_Translation As UtilLib.Translation = Nothing

    Public Sub New(ByVal _strPduIp As String, ByVal _Snmp As SNMPWp)
        MyBase.New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        m_Snmp = _Snmp
        Me.txtOldIp.Text = _strPduIp
        Me.txtNewIp.Text = _strPduIp

    End Sub

    ''' <summary>
    ''' Public fields only, with no validation: the old and new address plus netmask, gateway and
    ''' two DNS servers.
    ''' </summary>
    Public Class IpSettings
        Public OldIp As String
        Public NewIp As String
        Public Netmask As String
        Public Gateway As String
        Public Dns1 As String
        Public Dns2 As String
    End Class

End Class
