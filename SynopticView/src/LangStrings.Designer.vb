<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class LangStrings
    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
        MyBase.New()
    End Sub

    '<summary>
    '  Returns the cached ResourceManager instance used by this class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SynopticView.LangStrings", GetType(LangStrings).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '<summary>
    '  Overrides the current thread's CurrentUICulture property for all
    '  resource lookups using this strongly typed resource class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    Friend Shared ReadOnly Property strColor() As String
        Get
            Return ResourceManager.GetString("strColor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strFormat() As String
        Get
            Return ResourceManager.GetString("strFormat", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strLoop() As String
        Get
            Return ResourceManager.GetString("strLoop", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strMax() As String
        Get
            Return ResourceManager.GetString("strMax", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strMaxNum() As String
        Get
            Return ResourceManager.GetString("strMaxNum", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strMin() As String
        Get
            Return ResourceManager.GetString("strMin", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strMin_Max() As String
        Get
            Return ResourceManager.GetString("strMin>Max", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strMinNum() As String
        Get
            Return ResourceManager.GetString("strMinNum", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strNewName() As String
        Get
            Return ResourceManager.GetString("strNewName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strNone() As String
        Get
            Return ResourceManager.GetString("strNone", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strOU() As String
        Get
            Return ResourceManager.GetString("strOU", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strPV() As String
        Get
            Return ResourceManager.GetString("strPV", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strRdEFT() As String
        Get
            Return ResourceManager.GetString("strRdEFT", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strRead() As String
        Get
            Return ResourceManager.GetString("strRead", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strReName() As String
        Get
            Return ResourceManager.GetString("strReName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strSetup() As String
        Get
            Return ResourceManager.GetString("strSetup", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strSingle() As String
        Get
            Return ResourceManager.GetString("strSingle", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strSP() As String
        Get
            Return ResourceManager.GetString("strSP", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strSpan() As String
        Get
            Return ResourceManager.GetString("strSpan", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strSummAbrv() As String
        Get
            Return ResourceManager.GetString("strSummAbrv", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strSummary() As String
        Get
            Return ResourceManager.GetString("strSummary", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strZmOuAbrv() As String
        Get
            Return ResourceManager.GetString("strZmOuAbrv", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strZmOut() As String
        Get
            Return ResourceManager.GetString("strZmOut", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strZoom() As String
        Get
            Return ResourceManager.GetString("strZoom", resourceCulture)
        End Get
    End Property
End Class
