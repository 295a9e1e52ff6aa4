<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module Resources2

    Private resourceMan As Global.System.Resources.ResourceManager

    Private resourceCulture As Global.System.Globalization.CultureInfo

    '<summary>
    '  返回此类使用的缓存 ResourceManager 实例。
    '</summary>
    Friend Function GetResourceManager() As Global.System.Resources.ResourceManager
        If Object.ReferenceEquals(resourceMan, Nothing) Then
            Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PDU.Localization", GetType(Resources2).Assembly)
            resourceMan = temp
        End If
        Return resourceMan
    End Function

    '<summary>
    '  使用此强类型资源类，为所有资源查找
    '  重写当前线程的 CurrentUICulture 属性。
    '</summary>
    Friend Function GetCulture() As Global.System.Globalization.CultureInfo
        Return resourceCulture
    End Function

    Friend Sub SetCulture(ByVal value As Global.System.Globalization.CultureInfo)
        resourceCulture = value
    End Sub

    '<summary>
    '  查找 System.Drawing.Bitmap 类型的本地化资源。
    '</summary>
    Friend Function GetBitmap() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject("SaveRMTElec", resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function
End Module
