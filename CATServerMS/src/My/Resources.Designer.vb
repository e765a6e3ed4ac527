Namespace My.Resources

    ''' <summary>
    ''' My.Resources: the images of Resources.resx (blank placeholders).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CATServerMS.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        ''' <summary>Shown in the identity grids for an enabled identity.</summary>
        Friend ReadOnly Property User() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("User", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        ''' <summary>Shown in the identity grids for a disabled identity.</summary>
        Friend ReadOnly Property UserDisabled() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("UserDisabled", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
