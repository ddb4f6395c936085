Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GALILEO.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _10BB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10BB", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _20BB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_20BB", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _String() As String
            Get
                Return ResourceManager.GetString("String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A02", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A10", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A1200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A1200", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A200", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A30() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A30", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A300() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A300", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A40", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A5", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A600() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A600", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Calibration_Instructions() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Calibration_Instructions", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property EEpromWriter4() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("EEpromWriter4", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FIT3000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FIT3000", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FIT50() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FIT50", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FIT6000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FIT6000", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IPL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IPL", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LP_Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LP_Logo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PC_Link() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PC_Link", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PC_Plug() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PC_Plug", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PCPlug_V2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PCPlug_V2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PD50() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PD50", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Plus2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Plus2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property String1() As String
            Get
                Return ResourceManager.GetString("String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String2() As String
            Get
                Return ResourceManager.GetString("String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String3() As String
            Get
                Return ResourceManager.GetString("String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String4() As String
            Get
                Return ResourceManager.GetString("String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String5() As String
            Get
                Return ResourceManager.GetString("String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property thermo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("thermo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property W_12K_D55_SHC_USB_OPEN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("W_12K_D55_SHC_USB_OPEN", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property W12K() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("W12K", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property W1500() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("W1500", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property W200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("W200", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property W3000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("W3000", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property W500() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("W500", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property W600() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("W600", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property W6000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("W6000", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
