' Accumulates per-day energy totals for banks, plugs and groups from successive current and meter
' samples. Each update method follows the same path. It trims that key's history to two rows,
' stores or overwrites the newest sample, and takes the other stored row as the previous sample.
' If the two are no more than fifteen minutes apart, it adds the trapezoidal area (or the counter
' increase) to a result DAO keyed by the sample's year, month and day. The DAO fields are filled
' by the setter methods and must be set before an update method runs, since the updates call them
' without null checks.
Imports System.Math
Imports DbDao
Imports BaseClasses

Public Class CurrentAccount
    Dim daoDevice As DaoDevice
    Dim daoGroup As DaoGroup
    Dim daoBankCaHis As DaoBankCAHistory
    Dim daoBankCaRes As DaoBankCAResult
    Dim daoPlugCaHis As DaoPlugCAHistory
    Dim daoPlugCaRes As DaoPlugCAResult
    Dim daoGroupCaHis As DaoGroupCAHistory
    Dim daoGroupCaRes As DaoGroupCAResult
    ''' <summary>
    ''' Longest gap between two samples that still counts; a longer gap adds nothing, so no area is
    ''' ever interpolated across it.
    ''' </summary>
    Shared maxNoUpgrade As TimeSpan = TimeSpan.FromMinutes(15)

    '----------------------------------------------------------------------------------------------
    '-- Update Bank's Account
    '----------------------------------------------------------------------------------------------
    Public Sub updateBankAccountCurrent(ByVal mac As String, ByVal ip As String,
                                        ByVal bank As Integer, ByVal current As Long,
                                        ByVal d As DateTime)
        ' Samples from a MAC unknown to the device DAO are dropped; the device row also supplies
        ' the temperature and humidity written with the sample.
        Dim devcache = daoDevice.getItemByMac(mac)
        If devcache Is Nothing Then Return

        Dim hisRows = daoBankCaHis.getItemsByMacBank(mac, bank)
        ' Deletes rows from index 2 upward, walking backwards so RemoveAt doesn't shift indices
        ' still to be visited; afterwards at most two history rows remain for this MAC and bank.
        For i As Integer = hisRows.Count - 1 To 2 Step -1
            Dim tmpPrevBankcah = CType(hisRows.Item(i), BankCAHistory)
            daoBankCaHis.removeAt(tmpPrevBankcah.getId())
            hisRows.RemoveAt(i)
        Next

        Dim curBankcah As New BankCAHistory()
        Dim prevBankcah As BankCAHistory

        curBankcah.setMac(mac)
        curBankcah.setBank(bank)
        ' CInt sits outside the Try, so a current beyond the Integer range throws
        ' OverflowException to the caller before anything is stored.
        curBankcah.setBankCurrent(CInt(current))
        curBankcah.setTimeStamp(d)
        ' -1 marks the energy fields of a current-only sample as unset; updateBankAccountKwh later
        ' overwrites them on these rows.
        curBankcah.setKwhEnergy(-1)
        curBankcah.setKwhEce(-1)
        curBankcah.setKwhVoltage(-1)

        ' With zero or one stored row the new sample is inserted; with none there is no previous
        ' sample, so nothing is accumulated. With two rows, row 0 is overwritten in place and row
        ' 1 serves as the previous sample, so the table never grows past two rows per key.
        If (hisRows.Count <= 1) Then
            daoBankCaHis.persist(curBankcah)

            If hisRows.Count = 0 Then Return

            prevBankcah = CType(hisRows.Item(0), BankCAHistory)
        Else
            prevBankcah = CType(hisRows.Item(1), BankCAHistory)

            Dim tmpPrevBankCah = CType(hisRows.Item(0), BankCAHistory)
            daoBankCaHis.updateBankCurrentById(tmpPrevBankCah.getId(), curBankcah.getBankCurrent(),
                                               curBankcah.getTimeStamp(), devcache.getTemperature(),
                                               devcache.getHumidity())
        End If

        Dim tspan = curBankcah.getTimeStamp() - prevBankcah.getTimeStamp()
        If tspan > maxNoUpgrade Then Return

        ' Any exception from the arithmetic or the DAO call is discarded, leaving the history
        ' already updated and the day's total unchanged.
        Try
            ' Trapezoid rule: the average of the two readings times the elapsed seconds. Example:
            ' previous 100, current 300, 60 s apart gives (100 + 300) * 60 / 2 = 12000, added to
            ' the day of d. CLng rounds the Double result to a whole number.
            Dim delta = CLng((curBankcah.getBankCurrent() + prevBankcah.getBankCurrent()) * tspan.TotalSeconds / 2)
            daoBankCaRes.addWPS2Host(delta, mac, ip, bank, d.Year, d.Month, d.Day)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub updateBankAccountKwh(ByVal mac As String, ByVal ip As String,
                                    ByVal bank As Integer, ByVal energy As Integer,
                                    ByVal ece As Integer, ByVal volt As Integer,
                                    ByVal d As DateTime)

        Dim devcache = daoDevice.getItemByMac(mac)
        If devcache Is Nothing Then Return

        ' The suffix keeps energy-meter rows apart from the current rows of the same MAC and bank
        ' in the same history DAO; it is stripped again before the result call.
        mac += "_kwh"
        Dim hisRows = daoBankCaHis.getItemsByMacBank(mac, bank)
        For i As Integer = hisRows.Count - 1 To 2 Step -1
            Dim tmpPrevBankcah = CType(hisRows.Item(i), BankCAHistory)
            daoBankCaHis.removeAt(tmpPrevBankcah.getId())
            hisRows.RemoveAt(i)
        Next


        Dim curBankcah As New BankCAHistory()
        Dim prevBankcah As BankCAHistory

        curBankcah.setMac(mac)
        curBankcah.setBank(bank)
        ' Current plays no part in a meter sample and is stored as 0.
        curBankcah.setBankCurrent(0)
        curBankcah.setTimeStamp(d)
        curBankcah.setKwhEnergy(energy)
        curBankcah.setKwhEce(ece)
        curBankcah.setKwhVoltage(volt)

        ' Same insert-or-overwrite choice as the current path; with two rows, row 0 takes the new
        ' meter readings and row 1 is the baseline.
        If hisRows.Count <= 1 Then
            daoBankCaHis.persist(curBankcah)

            If hisRows.Count = 0 Then Return

            prevBankcah = CType(hisRows.Item(0), BankCAHistory)
        Else
            prevBankcah = CType(hisRows.Item(1), BankCAHistory)

            Dim tmpPrevBankcah = CType(hisRows.Item(0), BankCAHistory)
            daoBankCaHis.updateBankKwhById(tmpPrevBankcah.getId(), curBankcah.getTimeStamp(),
                                           curBankcah.getKwhEnergy(), curBankcah.getKwhEce(),
                                           curBankcah.getKwhVoltage())

            ' Copies the newest meter readings onto every current-history row of the plain MAC,
            ' keeping each row's own timestamp.
            hisRows = daoBankCaHis.getItemsByMacBank(mac.Remove(mac.Length - "_kwh".Length), bank)
            For Each bankcah As BankCAHistory In hisRows
                daoBankCaHis.updateBankKwhById(bankcah.getId(), bankcah.getTimeStamp(),
                                               curBankcah.getKwhEnergy(), curBankcah.getKwhEce(),
                                               curBankcah.getKwhVoltage())
            Next
        End If

        Dim deltaKwh = 0, deltaEce = 0
        Dim tspan = curBankcah.getTimeStamp() - prevBankcah.getTimeStamp()

        If tspan > maxNoUpgrade Then Return

        Try
            ' Only a rise of a counter counts. A -1 baseline, or a counter that stays the same or
            ' falls (for example 1500 then 1400), yields 0, whereas 1500 then 1520 yields 20.
            If prevBankcah.getKwhEnergy() = -1 Then
                deltaKwh = 0
            ElseIf curBankcah.getKwhEnergy() > prevBankcah.getKwhEnergy() Then
                deltaKwh = curBankcah.getKwhEnergy() - prevBankcah.getKwhEnergy()
            End If

            If prevBankcah.getKwhEce() = -1 Then
                deltaEce = 0
            ElseIf curBankcah.getKwhEce() > prevBankcah.getKwhEce() Then
                deltaEce = curBankcah.getKwhEce() - prevBankcah.getKwhEce()
            End If

            ' Results are booked under the plain MAC without the suffix.
            daoBankCaRes.addKwh2Host(deltaKwh, deltaEce, mac.Remove(mac.Length - "_kwh".Length), ip, bank, d.Year, d.Month, d.Day)
        Catch ex As Exception

        End Try
    End Sub

    '----------------------------------------------------------------------------------------------
    '-- Update Plug's Account
    '----------------------------------------------------------------------------------------------
    Public Sub updatePlugAccount(ByVal mac As String, ByVal ip As String, ByVal bank As Integer,
                                 ByVal offset As Integer, ByVal p1_curr As Long, ByVal p2_curr As Long,
                                 ByVal p3_curr As Long, ByVal p4_curr As Long, ByVal p5_curr As Long,
                                 ByVal p6_curr As Long, ByVal p7_curr As Long, ByVal p8_curr As Long,
                                 ByVal d As DateTime)
        ' Same trim, insert-or-overwrite and trapezoid steps as the bank current path, but keyed
        ' by MAC, bank and plug offset, with eight current channels per row and no device lookup.
        Dim hisrows = daoPlugCaHis.getItemsByMacBankOffset(mac, bank, offset)
        For i As Integer = hisrows.Count - 1 To 2 Step -1
            Dim pcah = CType(hisrows.Item(i), PlugCAHistory)
            daoPlugCaHis.removeAt(pcah.getId())
            hisrows.RemoveAt(i)
        Next

        Dim curPcah As New PlugCAHistory()
        Dim prevPcah As PlugCAHistory
        curPcah.setMac(mac)
        curPcah.setBank(bank)
        curPcah.setPlugOffset(offset)
        ' Each CInt runs outside the Try, so an out-of-range channel value throws before the row
        ' is stored.
        curPcah.setPlug1Current(CInt(p1_curr))
        curPcah.setPlug2Current(CInt(p2_curr))
        curPcah.setPlug3Current(CInt(p3_curr))
        curPcah.setPlug4Current(CInt(p4_curr))
        curPcah.setPlug5Current(CInt(p5_curr))
        curPcah.setPlug6Current(CInt(p6_curr))
        curPcah.setPlug7Current(CInt(p7_curr))
        curPcah.setPlug8Current(CInt(p8_curr))
        curPcah.setTimeStamp(d)

        If (hisrows.Count <= 1) Then
            daoPlugCaHis.persist(curPcah)

            If hisrows.Count = 0 Then Return

            prevPcah = CType(hisrows.Item(0), PlugCAHistory)
        Else
            prevPcah = CType(hisrows.Item(1), PlugCAHistory)

            Dim tmpPrevPcah = CType(hisrows.Item(0), PlugCAHistory)
            daoPlugCaHis.updatePlugCurrentById(tmpPrevPcah.getId(), curPcah.getPlug1Current(), curPcah.getPlug2Current(),
                                               curPcah.getPlug3Current(), curPcah.getPlug4Current(), curPcah.getPlug5Current(),
                                               curPcah.getPlug6Current(), curPcah.getPlug7Current(), curPcah.getPlug8Current(),
                                               curPcah.getTimeStamp())
        End If

        Dim tspan = curPcah.getTimeStamp() - prevPcah.getTimeStamp()
        If tspan > maxNoUpgrade Then Return

        Try
            ' Each channel is integrated on its own; for example, plug 1 at 10 then 30 over 120 s
            ' gives (10 + 30) * 120 / 2 = 2400. All eight deltas go to the result DAO in one call.
            Dim d1 = CLng((curPcah.getPlug1Current() + prevPcah.getPlug1Current()) * tspan.TotalSeconds / 2)
            Dim d2 = CLng((curPcah.getPlug2Current() + prevPcah.getPlug2Current()) * tspan.TotalSeconds / 2)
            Dim d3 = CLng((curPcah.getPlug3Current() + prevPcah.getPlug3Current()) * tspan.TotalSeconds / 2)
            Dim d4 = CLng((curPcah.getPlug4Current() + prevPcah.getPlug4Current()) * tspan.TotalSeconds / 2)
            Dim d5 = CLng((curPcah.getPlug5Current() + prevPcah.getPlug5Current()) * tspan.TotalSeconds / 2)
            Dim d6 = CLng((curPcah.getPlug6Current() + prevPcah.getPlug6Current()) * tspan.TotalSeconds / 2)
            Dim d7 = CLng((curPcah.getPlug7Current() + prevPcah.getPlug7Current()) * tspan.TotalSeconds / 2)
            Dim d8 = CLng((curPcah.getPlug8Current() + prevPcah.getPlug8Current()) * tspan.TotalSeconds / 2)

            daoPlugCaRes.addWPS2Host(d1, d2, d3, d4, d5, d6, d7, d8, mac, ip, bank, offset,
                                     d.Year, d.Month, d.Day)
        Catch ex As Exception

        End Try
    End Sub

    '----------------------------------------------------------------------------------------------
    '-- Update Group's Account
    '----------------------------------------------------------------------------------------------
    Public Sub updateGidAccountCurrent(ByVal gid As Integer, ByVal current As Long, ByVal d As DateTime)
        ' Unknown group IDs are ignored.
        Dim grpcache = daoGroup.itemAt(gid)
        If grpcache Is Nothing Then Return

        ' History is looked up by group name, while the new row and the result are keyed by the
        ' numeric gid.
        Dim hisrows = daoGroupCaHis.getItemsByGroup(grpcache.getGroupname())
        For i As Integer = hisrows.Count - 1 To 2 Step -1
            Dim tcah = CType(hisrows.Item(i), GroupCAHistory)
            daoGroupCaHis.removeAt(tcah.getId())
            hisrows.RemoveAt(i)
        Next

        Dim curCah As New GroupCAHistory()
        Dim prevCah As GroupCAHistory
        curCah.setGid(gid)
        curCah.setGroupCurrent(CInt(current))
        curCah.setTimeStamp(d)

        ' With two rows, row 0 takes the new current and timestamp in place and row 1 becomes the
        ' previous sample.
        If (hisrows.Count <= 1) Then
            daoGroupCaHis.persist(curCah)

            If hisrows.Count = 0 Then Return

            prevCah = CType(hisrows.Item(0), GroupCAHistory)
        Else
            prevCah = CType(hisrows.Item(1), GroupCAHistory)

            Dim tmpPrevCah = CType(hisrows.Item(0), GroupCAHistory)
            daoGroupCaHis.updateGroupCurrentById(tmpPrevCah.getId(), curCah.getGroupCurrent(), curCah.getTimeStamp())
        End If

        Dim tspan = curCah.getTimeStamp() - prevCah.getTimeStamp()
        If tspan > maxNoUpgrade Then Return

        Try
            ' Same trapezoid as for banks, credited to the group for the day of d.
            Dim delta = CLng((curCah.getGroupCurrent() + prevCah.getGroupCurrent()) * tspan.TotalSeconds / 2)
            daoGroupCaRes.addWPS2Gid(delta, gid, d.Year, d.Month, d.Day)
        Catch ex As Exception

        End Try
    End Sub

    '----------------------------------------------------------------------------------------------
    '-- setter methods
    '----------------------------------------------------------------------------------------------
    Public Sub setDeviceDao(ByVal daoDev As DaoDevice)
        ' Each setter only stores the DAO reference; nothing checks that all were supplied before
        ' an update runs.
        daoDevice = daoDev
    End Sub

    Public Sub setGroupDao(ByVal daoGrp As DaoGroup)
        daoGroup = daoGrp
    End Sub

    Public Sub setBankCaHistoryDao(ByVal daoBankCaHist As DaoBankCAHistory)
        daoBankCaHis = daoBankCaHist
    End Sub

    Public Sub setBankCaResultDao(ByVal daoBankCaRes As DaoBankCAResult)
        Me.daoBankCaRes = daoBankCaRes
    End Sub

    Public Sub setPlugCaHistoryDao(ByVal daoPlugCaHist As DaoPlugCAHistory)
        daoPlugCaHis = daoPlugCaHist
    End Sub

    Public Sub setPlugCaResultDao(ByVal daoPlugCaRes As DaoPlugCAResult)
        Me.daoPlugCaRes = daoPlugCaRes
    End Sub

    Public Sub setGroupCaHistoryDao(ByVal daoGroupCaHist As DaoGroupCAHistory)
        daoGroupCaHis = daoGroupCaHist
    End Sub

    Public Sub setGroupCaResultDao(ByVal daoGroupCaRes As DaoGroupCAResult)
        Me.daoGroupCaRes = daoGroupCaRes
    End Sub
End Class
