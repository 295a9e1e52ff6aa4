' Runs the Windows service that receives SNMP traps and records data through the DAO and
' accounting layers. OnStart loads settings and configures the SNMP wrapper. It then retries the
' database for up to three minutes and checks the schema version. Next it binds every DAO to the
' single shared connection and gives some of them to CurrentAccount. Last, it opens UDP port 162
' and calls Worker_trap and Worker_thread. OnStop aborts both worker threads, closes the socket,
' detaches the DAOs from the connection and closes it. A failed start is logged, the connection is
' closed, and the exception is rethrown.
Imports System.Net.Sockets
Imports System.Threading
Imports System.Data.Odbc
Imports DbDao
Imports DbDao.DaoBankCAHistory
Imports DbDao.DaoBankCAResult
Imports DbDao.DaoPlugCAHistory
Imports DbDao.DaoPlugCAResult
Imports DbDao.DaoGroupCAHistory
Imports DbDao.DaoGroupCAResult
Imports DbDao.DaoDevice
Imports DbDao.DaoGroup
Imports DbDao.DaoDatabaseInfo
Imports DbDao.DaoEventLog
Imports DbDao.DaoBankCurrent
Imports DbDao.DaoPlugCurrent
Imports DbDao.DaoAtsInfo
Imports SnmpProtocol
Imports Accounting
Imports SysConfig
Imports UtilLib
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SnmpTrapService
    Inherits System.ServiceProcess.ServiceBase

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Win32 SetServiceStatus import. It takes a service status handle and a ServiceStatus
    ''' structure passed by value, and records the last error for Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("ADVAPI32.DLL", EntryPoint:="SetServiceStatus", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SetServiceStatus(ByVal p0 As IntPtr, ByVal p1 As ServiceStatus) As Boolean
    End Function

#Region " Windows 生成的代码 "

    Public Sub New()
        InitializeComponent()
    End Sub

    'System.ServiceProcess.ServiceBase 重写了 Dispose 以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Order matters here. Settings must be loaded before the debug flag, SNMP socket limits and
    ''' database type are read, and the connection must be open before any DAO is bound to it.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        Try
            '载入设置参数
            usc_setting.loadAppSettings()
            '判断是否需要输出调试信息
            If usc_setting.getServiceDebug() Then
                UtilLib.UtilClass.setDebug(True)
                UtilLib.UtilClass.WriteLog("[debug]set service debug true.")
                '让SnmpProtocol也输出调试信息
                Me.m_snmpWP.setDebug(True)
            End If

            '初始化SnmpProtocol
            Me.m_snmpWP.init(usc_setting.getMinSnmpSockNum(), usc_setting.getMaxSnmpSockNum())

            ' Only MySQL is pre-checked for its ODBC driver. A missing driver aborts startup at
            ' once instead of running through the three-minute retry window.
            If usc_setting.getDbType = UtilClass.getDbTypeStr(UtilClass.DB_TYPE.MYSQL) Then
                If Not UtilClass.checkMySQLOdbcDriver() Then
                    Throw New Exception("没有安装MySQL ODBC Driver，无法初始化MySQL PDU Plus数据库.")
                End If
            End If

            ' True here means still unconnected. It is cleared only after the connection reports
            ' Open, and if it is still True when the loop ends, the start fails.
            Dim connected As Boolean
            '有的系统重启的时候需要等待一会儿，等数据库恢复上线
            Dim startTime As DateTime
            ' Retry window: after each failed open the loop pauses 30 s, so attempts fall near 0,
            ' 30, 60, 90, 120 and 150 s, about six tries before giving up.
            Dim timeout As TimeSpan = New TimeSpan(0, 3, 0)
            startTime = DateTime.Now
            connected = True
            Dim ex As New Exception(String.Empty)
            Dim connectStr As String
            While DateTime.Now.Subtract(startTime) < timeout
                '重新载入数据库连接信息，里面可能有变化
                usc_setting.loadAppSettings(True)
                connectStr = UtilClass.getDbConnectStr(usc_setting.getDbType, usc_setting.getDbHost, usc_setting.getDbDatabase, _
                                                      usc_setting.getDbUsername, usc_setting.getDbPassword, usc_setting.getDbFilePath)
                ' Nothing means the settings cannot yet form a connection string. In that case the
                ' loop waits 20 s and reloads instead of calling Open.
                If connectStr Is Nothing Then
                    Thread.Sleep(20000)
                    Continue While
                End If
                Me.Conn.Connection.ConnectionString = connectStr

                ' Open errors are swallowed here. Success is judged only by the State check below,
                ' and the last error is kept as the inner exception of the final failure.
                Try
                    Me.Conn.Connection.Open()
                Catch e As Exception
                    ex = e
                End Try
                If Me.Conn.State = ConnectionState.Open Then
                    connected = False
                    Exit While
                End If
                Thread.Sleep(30000)
            End While
            If connected Then
                Throw New Exception("无法初始化PDU Plus数据库连接.", ex)
            End If

            '注册连接的状态改变通知事件
            AddHandler Me.Conn.Connection.StateChange, New System.Data.StateChangeEventHandler(AddressOf Me.OnStateConnectChange)

            ' IIf returns Object, which is converted back to Boolean. Every DAO receives this same
            ' flag together with the shared connection.
            Dim bIsMsSqlServer As Boolean = IIf(UtilClass.getDbType(usc_setting.getDbType) = UtilClass.DB_TYPE.MSSQL_SERVER_2000, True, False)

            Me.DbDao_db_info = New DaoDatabaseInfo()
            Me.DbDao_db_info.setDB(Me.Conn, bIsMsSqlServer)
            '检查数据库版本是否兼容
            If Not Me.DbDao_db_info.checkDbVersioin() Then
                Throw New Exception("数据库版本不兼容.")
            End If

            Me.DbDao_evtLog = New DaoEventLog()
            Me.DbDao_evtLog.setDB(Me.Conn, bIsMsSqlServer)

            Me.DbDao_device = New DaoDevice
            Me.DbDao_device.setDB(Me.Conn, bIsMsSqlServer)

            Me.DbDao_group = New DaoGroup
            Me.DbDao_group.setDB(Me.Conn, bIsMsSqlServer)

            Me.DbDao_bCAHistory = New DaoBankCAHistory()
            Me.DbDao_bCAHistory.setDB(Me.Conn, bIsMsSqlServer)
            Me.DbDao_bCAResult = New DaoBankCAResult()
            Me.DbDao_bCAResult.setDB(Me.Conn, bIsMsSqlServer)
            Me.DbDao_bCurrent = New DaoBankCurrent()
            Me.DbDao_bCurrent.setDB(Me.Conn, bIsMsSqlServer)

            Me.DbDao_pCAHistory = New DaoPlugCAHistory()
            Me.DbDao_pCAHistory.setDB(Me.Conn, bIsMsSqlServer)
            Me.DbDao_pCAResult = New DaoPlugCAResult()
            Me.DbDao_pCAResult.setDB(Me.Conn, bIsMsSqlServer)
            Me.DbDao_pCurrent = New DaoPlugCurrent()
            Me.DbDao_pCurrent.setDB(Me.Conn, bIsMsSqlServer)

            '组合对象
            Me.DbDao_gCAHistory = New DaoGroupCAHistory()
            Me.DbDao_gCAHistory.setDB(Me.Conn, bIsMsSqlServer)
            Me.DbDao_gCAResult = New DaoGroupCAResult()
            Me.DbDao_gCAResult.setDB(Me.Conn, bIsMsSqlServer)

            '创建会计对象
            Me.mCA = New CurrentAccount()
            Me.mCA.setDeviceDao(Me.DbDao_device)
            Me.mCA.setGroupDao(Me.DbDao_group)
            Me.mCA.setBankCaHistoryDao(Me.DbDao_bCAHistory)
            Me.mCA.setBankCaResultDao(Me.DbDao_bCAResult)
            Me.mCA.setPlugCaHistoryDao(Me.DbDao_pCAHistory)
            Me.mCA.setPlugCaResultDao(Me.DbDao_pCAResult)
            Me.mCA.setGroupCaHistoryDao(Me.DbDao_gCAHistory)
            Me.mCA.setGroupCaResultDao(Me.DbDao_gCAResult)

            'log dao 
            Me.DbDao_bCAHistroyLog = New DaoBankCAHistoryLog()
            Me.DbDao_bCAHistroyLog.setDB(Me.Conn, bIsMsSqlServer)
            Me.DbDao_pCAHistroyLog = New DaoPlugCAHistoryLog()
            Me.DbDao_pCAHistroyLog.setDB(Me.Conn, bIsMsSqlServer)
            Me.DbDao_gCAHistroyLog = New DaoGroupCAHistoryLog()
            Me.DbDao_gCAHistroyLog.setDB(Me.Conn, bIsMsSqlServer)

            Me.DbDao_AtsInfo = New DaoAtsInfo()
            Me.DbDao_AtsInfo.setDB(Me.Conn, bIsMsSqlServer)
            'listen at port 162 for snmp trap
            Me.m_snmp_trap_client = New UdpClient(162)

            '并开始一个线程去监听snmpTrap data
            Me.Worker_trap()

            '创建线程文件进行设置定时保存负载电流
            Me.Worker_thread()
        Catch ex As Exception
            ' Only the message is logged. The handler is removed and the connection closed before
            ' the exception is rethrown, so a failed start does not leave the connection open.
            UtilClass.WriteLog(ex.Message)
            If Me.Conn IsNot Nothing AndAlso Me.Conn.State = ConnectionState.Open Then
                RemoveHandler Me.Conn.Connection.StateChange, New System.Data.StateChangeEventHandler(AddressOf Me.OnStateConnectChange)
                Me.Conn.Connection.Close()
            End If
            Throw ex
        End Try
    End Sub

    Protected Overrides Sub OnStop()
        Try
            ' Both thread fields must have been assigned during OnStart. The 2.5 s sleep gives the
            ' aborted threads time to unwind before the socket and DAOs are torn down.
            Me.m_snmp_trap_client_tread.Abort()
            Me.m_thrd.Abort()

            Thread.Sleep(2500)

            If Me.m_snmp_trap_client IsNot Nothing Then
                Me.m_snmp_trap_client.Close()
                Me.m_snmp_trap_client = Nothing
            End If


            '关闭会计对象
            Me.mCA.setBankCaHistoryDao(CType(Nothing, DaoBankCAHistory))
            Me.mCA.setBankCaResultDao(CType(Nothing, DaoBankCAResult))
            Me.mCA.setPlugCaHistoryDao(CType(Nothing, DaoPlugCAHistory))
            Me.mCA.setPlugCaResultDao(CType(Nothing, DaoPlugCAResult))
            Me.mCA = Nothing

            ' Each DAO listed below is first detached from the shared connection with
            ' setDB(Nothing, False) and then released, before the connection itself is closed at
            ' the end.
            Me.DbDao_device.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_device = Nothing
            Me.DbDao_evtLog.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_evtLog = Nothing

            Me.DbDao_bCAHistory.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_bCAHistory = Nothing
            Me.DbDao_bCAResult.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_bCAResult = Nothing
            Me.DbDao_bCurrent.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_bCurrent = Nothing

            Me.DbDao_gCAHistory.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_gCAHistory = Nothing

            Me.DbDao_gCAHistroyLog.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_gCAHistroyLog = Nothing

            Me.DbDao_gCAResult.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_gCAResult = Nothing

            Me.DbDao_pCAHistory.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_pCAHistory = Nothing
            Me.DbDao_pCAResult.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_pCAResult = Nothing
            Me.DbDao_pCurrent.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_pCurrent = Nothing

            Me.DbDao_bCAHistroyLog.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_bCAHistroyLog = Nothing

            Me.DbDao_pCAHistroyLog.setDB(CType(Nothing, OdbcConnectionWrapper), False)
            Me.DbDao_pCAHistroyLog = Nothing

            ' The handler is removed before Close so that the state change caused by closing does
            ' not reach OnStateConnectChange.
            RemoveHandler Me.Conn.Connection.StateChange, New System.Data.StateChangeEventHandler(AddressOf Me.OnStateConnectChange)
            Me.Conn.Connection.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Variable"
    '============Snmp trap==========
    Private m_snmp_trap_client_tread As Thread

    '=========save Thread  ============
    Private m_thrd As Thread

#End Region

End Class
