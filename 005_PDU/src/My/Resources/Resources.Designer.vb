Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PDU.Resources", GetType(Resources).Assembly)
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
        
        '''<summary>
        '''  Looks up a localized string similar to /kWh.
        '''</summary>
        Friend ReadOnly Property LbsTTL() As String
            Get
                Return ResourceManager.GetString("LbsTTL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to CHF.
        '''</summary>
        Friend ReadOnly Property UnitPricePerCHFOrienFranc() As String
            Get
                Return ResourceManager.GetString("UnitPricePerCHFOrienFranc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Dollar.
        '''</summary>
        Friend ReadOnly Property UnitPricePerDollar() As String
            Get
                Return ResourceManager.GetString("UnitPricePerDollar", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Euro.
        '''</summary>
        Friend ReadOnly Property UnitPricePerEuro() As String
            Get
                Return ResourceManager.GetString("UnitPricePerEuro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Other.
        '''</summary>
        Friend ReadOnly Property UnitPricePerOther() As String
            Get
                Return ResourceManager.GetString("UnitPricePerOther", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Pound.
        '''</summary>
        Friend ReadOnly Property UnitPricePerPound() As String
            Get
                Return ResourceManager.GetString("UnitPricePerPound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unit price: .
        '''</summary>
        Friend ReadOnly Property UnitPricePerShort() As String
            Get
                Return ResourceManager.GetString("UnitPricePerShort", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Yen.
        '''</summary>
        Friend ReadOnly Property UnitPricePerYen() As String
            Get
                Return ResourceManager.GetString("UnitPricePerYen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Yuan.
        '''</summary>
        Friend ReadOnly Property UnitPricePerYuan() As String
            Get
                Return ResourceManager.GetString("UnitPricePerYuan", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
