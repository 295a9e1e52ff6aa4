' Holds fixed product, database, service and process names behind shared getters, and computes a
' per-channel price rate. PriceRate picks a row of a static price table from the business flag and
' the data-fee band, then a column from the month, so months 6 to 9 use one rate and all other
' months use another.
Option Strict Off
Option Explicit On

Imports System.Resources

Public Class BranolioUtils

    Private Shared Manufacturer As String = "DVR Monitoring Service"
    Private Shared ProductName As String = "DVR Monitoring & Reporting"
    Private Shared AccessDBName As String = "MonitoringAndReporting.mdb"
    Private Shared ServiceName As String = "DVR Monitoring Windows Service."
    Private Shared MysqldName As String = "MySqld.exe"

    Public Shared Function getManufacturer() As String
        Return BranolioUtils.Manufacturer
    End Function
    Public Shared Function getProductName() As String
        Return BranolioUtils.ProductName
    End Function
    Public Shared Function getAccessDBName() As String
        Return BranolioUtils.AccessDBName
    End Function
    Public Shared Function getServiceName() As String
        Return BranolioUtils.ServiceName
    End Function
    Public Shared Function getMysqldName() As String
        Return BranolioUtils.MysqldName
    End Function
    Public Shared Function PriceRate(ByVal business As Boolean, ByVal datamonth As Integer, ByVal datafee As Decimal) As Single
        Dim type As Integer
        'prices/rate per channel based on its class
        Static prices(,) As Single = New Single(6, 1) { _
            {2.1F, 2.1F}, _
            {2.73F, 2.415F}, _
            {3.64F, 2.9F}, _
            {3.74F, 2.9F}, _
            {3.465F, 2.73F}, _
            {3.64F, 2.9F}, _
            {3.74F, 2.9F}}

        'Get the class price for the descriptor
        If Not business Then
            ' A fee of exactly 110 matches this first test, so it gets band 0 and not band 1.
            If datafee <= 110 Then
                type = 0
            ElseIf (datafee >= 110) And (datafee <= 330) Then
                type = 1
            ElseIf (datafee >= 331) And (datafee <= 500) Then
                type = 2
            ElseIf (datafee > 500) Then
                type = 3
            End If
        Else
            If (datafee <= 330) Then
                type = 4
            ElseIf (datafee >= 331) And (datafee <= 500) Then
                type = 5
            ElseIf (datafee > 500) Then
                type = 6
            End If
        End If
        ' For example, non-business with datafee 200 gives type 1, so month 7 returns 2.73 and
        ' month 12 returns 2.415.
        If (datamonth >= 6 And datamonth <= 9) Then
            PriceRate = prices(type, 0)
        Else
            PriceRate = prices(type, 1)
        End If
    End Function

End Class
