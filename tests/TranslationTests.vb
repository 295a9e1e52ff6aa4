Imports System.Globalization
Imports System.Resources
Imports UtilLib
Imports Xunit

Public Class TranslationTests

    ''' <summary>
    ''' A ResourceManager backed by a dictionary, overriding only GetString(name, culture); unknown
    ''' keys give Nothing, which is what the missing-resource path needs.
    ''' </summary>
    Private Class DictResourceSet
        Inherits ResourceManager
        Private ReadOnly _values As Dictionary(Of String, String)
        Public Sub New(values As Dictionary(Of String, String))
            _values = values
        End Sub
        Public Overrides Function GetString(name As String, culture As CultureInfo) As String
            Dim v As String = Nothing
            If _values.TryGetValue(name, v) Then Return v
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub LoadResourceString_PresentMissingAndNoResources()
        Dim t As New Translation()
        ' Before SetResource is called, the lookup returns a fixed message instead of throwing.
        Assert.Equal("Resources not loaded.", t.LoadResourceString("x"))
        ' VB string literals have no escapes, so "\n" here is a backslash followed by an n.
        Dim rm As ResourceManager = New DictResourceSet(New Dictionary(Of String, String) From {{"hello", "Hi\nthere"}})
        t.SetResource(rm, CultureInfo.GetCultureInfo("en-US"), CultureInfo.GetCultureInfo("zh-CN"))
        ' LoadResourceString turns that two-character sequence into vbNewLine.
        Assert.Equal("Hi" & vbNewLine & "there", t.LoadResourceString("hello"))
        ' A missing key gives "Missing resource" with the key in brackets, not Nothing.
        Assert.Equal("Missing resource [nope]", t.LoadResourceString("nope"))
    End Sub

    <Fact>
    Public Sub PriceRate_FeeOf110IsTheFirstTier()
        ' A fee of 110 still gets the first rate and 111 gets the next, so the tier bound includes
        ' 110.
        Assert.Equal(2.1F, BranolioUtils.PriceRate(False, 7, 110D))
        Assert.Equal(2.73F, BranolioUtils.PriceRate(False, 7, 111D))
        Assert.Equal(2.9F, BranolioUtils.PriceRate(True, 1, 400D))
    End Sub

End Class
