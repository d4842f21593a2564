Namespace My.Resources

    '厳密に型指定されたリソース クラス (Resources.resx)
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Tosho_Chart_NK225_2018Plus.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property r_seirekitaiou1949() As String
            Get
                Return ResourceManager.GetString("r_seirekitaiou1949", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property r_StockData() As String
            Get
                Return ResourceManager.GetString("r_StockData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property r_yukokigen() As String
            Get
                Return ResourceManager.GetString("r_yukokigen", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
