' Holds the state shared by the trap-receiving Windows service: a UDP client for SNMP traps, one
' ODBC connection wrapper that OnStart binds every DAO to, the CurrentAccount object some of those
' DAOs feed, and the loaded settings. It also declares three work queues, each next to its own
' mutex. The batch structures pair a payload with a BatchState value.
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

Partial Public Class SnmpTrapService
    Inherits System.ServiceProcess.ServiceBase

    Private m_Svc_name As String = UtilLib.BranolioUtils.getServiceName()

    Private m_snmpWP As New SnmpProtocol.SNMPWp

    '==================Snmp trap============
    Private m_snmp_trap_client As System.Net.Sockets.UdpClient
    ''' <summary>
    ''' Matches any address and any port, so it can stand for whichever sender a trap arrives from.
    ''' </summary>
    Private clientEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 0)

    '============DB=============
    Private Conn As New OdbcConnectionWrapper
    Private DbDao_device As DaoDevice
    Private DbDao_group As DaoGroup
    Private DbDao_evtLog As DaoEventLog
    Private DbDao_bCAHistory As DaoBankCAHistory
    Private DbDao_bCAResult As DaoBankCAResult
    Private DbDao_bCurrent As DaoBankCurrent
    Private DbDao_pCAHistory As DaoPlugCAHistory
    Private DbDao_pCAResult As DaoPlugCAResult
    Private DbDao_pCurrent As DaoPlugCurrent

    '组合对象
    Private DbDao_gCAHistory As DaoGroupCAHistory
    Private DbDao_gCAResult As DaoGroupCAResult
    Private DbDao_db_info As DaoDatabaseInfo
    Private DbDao_AtsInfo As DaoAtsInfo
    '========Accounting===============
    Private mCA As CurrentAccount

    Private m_encoding As System.Text.Encoding = System.Text.Encoding.ASCII

    'load setting
    Private usc_setting As SysConfig.SysConfig = New SysConfig.SysConfig()

    Private m_serviceStatus As ServiceStatus

    Private DbDao_bCAHistroyLog As DaoBankCAHistoryLog
    Private DbDao_pCAHistroyLog As DaoPlugCAHistoryLog
    Private DbDao_gCAHistroyLog As DaoGroupCAHistoryLog

    Private m_stopFlag As Boolean = False

    ''' <summary>
    ''' ArrayList is not synchronized by itself, so each queue should be touched only while the
    ''' Mutex declared beside it is held.
    ''' </summary>
    Private m_historyQueue As New ArrayList()
    Private m_historyMutex As New System.Threading.Mutex()
    Private m_resultQueue As New ArrayList()
    Private m_resultMutex As New System.Threading.Mutex()
    Private m_counterQueue As New ArrayList()
    Private m_counterMutex As New System.Threading.Mutex()

    ''' <summary>
    ''' Rows are grouped under a string key, one batch per key. The other two structures carry no
    ''' key.
    ''' </summary>
    Public Structure HistoryBatch
        Dim _key As String
        Dim _rows As ArrayList
        Dim _batchState As BatchState
    End Structure

    Public Structure ResultBatch
        Dim _records As ArrayList
        Dim _resultState As BatchState
    End Structure

    Public Structure CounterBatch
        Dim _total As Integer
        Dim _counterState As BatchState
    End Structure

End Class
