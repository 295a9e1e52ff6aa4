' Looks up localized strings through a ResourceManager, trying the current culture first and then
' a default culture. SetResource must supply the manager and cultures before lookups succeed.
' Until then, LoadResourceString returns a fixed not-loaded message. The current culture is tried
' only when its name is in a fixed supported list. A separate shared routine uses reflection to
' overwrite non-public static culture fields of CultureInfo.
Imports System.Globalization
Imports System.Reflection
Imports System.Resources

Public Class Translation

    Private res As ResourceManager
    Private cur_ci As CultureInfo
    Private def_ci As CultureInfo

    ''' <summary>
    ''' No resource manager is set here, and the default culture starts as zh-CN until SetResource
    ''' replaces it.
    ''' </summary>
    Public Sub New()
        res = Nothing
        cur_ci = Nothing
        def_ci = CultureInfo.GetCultureInfo("zh-CN")
    End Sub

    ''' <summary>
    ''' Writes ci into named non-public static fields of CultureInfo by reflection. Any exception is
    ''' discarded, so a field name that does not exist raises no error to the caller.
    ''' </summary>
    Public Shared Sub SetDefaultCultureInfo(ByVal ci As CultureInfo)
        Dim t As Type = GetType(CultureInfo)
        Try
            t.InvokeMember("s_InvariantCultureInfo", _
                BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.SetField, _
                Nothing, _
                ci, _
                New Object(0) {ci})
            t.InvokeMember("s_InvariantInfo", _
                BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.SetField, _
                Nothing, _
                ci, _
                New Object(0) {ci})
        Catch ex As Exception
        End Try
        ' This is a separate Try, so a failure on the first pair of fields does not stop this pair
        ' from being attempted.
        Try
            t.InvokeMember("invariantCulture", _
                BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.SetField, _
                Nothing, _
                ci, _
                New Object(0) {ci})
            t.InvokeMember("m_userDefaultCulture", _
                BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.SetField, _
                Nothing, _
                ci, _
                New Object(0) {ci})
        Catch ex As Exception
        End Try
    End Sub

    ' -- Is the input Culture Info Supported.
    Public Shared Function IsSupporttedCulInfo(ByRef ci As CultureInfo) As Boolean
        ' The match is an exact string comparison on the culture name, so a neutral name such as
        ' "zh" or an unlisted one such as "en-GB" returns False.
        Dim lang() As String = {"zh-CN", "zh-SG", "zh-HK", "zh-TW", "en-US", _
                                "ja-JP", "en-AU", "en-CA", "en-IE", "en-NZ"}

        If ci Is Nothing Then Return False
        Dim name As String = ci.Name
        Dim i As Integer
        For i = 0 To lang.Length - 1
            If (lang(i) = name) Then Return True
        Next i
        Return False
    End Function

    ''' <summary>
    ''' The parameters are ByRef but are only read. This replaces the constructor's zh-CN default,
    ''' with no null check.
    ''' </summary>
    Public Sub SetResource(ByRef res As ResourceManager, ByRef ci As CultureInfo, ByRef def_ci As CultureInfo)
        Me.res = res
        Me.cur_ci = ci
        Me.def_ci = def_ci
    End Sub

    Public Function LoadResourceString(ByVal name As String) As String
        Dim text As String
        Dim res_str As String = Nothing

        If (Me.res Is Nothing) Then
            Return "Resources not loaded."
        End If
        If (IsSupporttedCulInfo(Me.cur_ci) = True) Then
            Try
                res_str = Me.res.GetString(name, Me.cur_ci)
                ' This turns the literal two-character sequence backslash-n into a line break. If
                ' the key is missing, GetString returns Nothing and Replace throws, which drops
                ' into the Catch and falls back to the default culture.
                text = res_str.Replace("\n", vbNewLine)
                Return text
            Catch ex As Exception
                res_str = Nothing
            End Try
        End If
        Try
            res_str = Me.res.GetString(name, Me.def_ci)
            text = res_str.Replace("\n", vbNewLine)
            Return text
        Catch ex As Exception
            res_str = Nothing
        End Try
        ' This is reached only when both the current-culture and the default-culture lookups fail.
        Return "Missing resource [" & name & "]"
    End Function

End Class
