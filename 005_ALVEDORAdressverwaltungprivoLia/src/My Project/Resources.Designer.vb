Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   A strongly-typed resource class, for looking up localized strings, etc.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEDOR.Adressverwaltung.privoLia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property alvedor_icon_monteursteuerung() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("alvedor_icon_monteursteuerung", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property artikelkatalog() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("artikelkatalog", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property drucken() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("drucken", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property email() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("email", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fax() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fax", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property handy1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("handy1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hilfe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hilfe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property kopieren() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("kopieren", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property loeschen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("loeschen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property neu() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("neu", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rechnung() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("rechnung", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property schliessen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("schliessen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property speichern() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("speichern", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property suchen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("suchen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property telefon1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("telefon1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property textbausteinverwaltung() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("textbausteinverwaltung", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property web() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("web", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wordintegration() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wordintegration", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property redo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("redo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property undo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("undo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
