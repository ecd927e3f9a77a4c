Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ImpressaoBelsaRia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AtualizarII() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AtualizarII", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImageCupom() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImageCupom", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property images__1_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("images__1_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
