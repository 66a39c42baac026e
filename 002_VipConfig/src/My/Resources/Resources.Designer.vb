Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("VipConfig.Resources", GetType(Resources).Assembly)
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
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LedRouge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LedRouge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LedVerte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LedVerte", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property S101() As String
            Get
                Return ResourceManager.GetString("S101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S102() As String
            Get
                Return ResourceManager.GetString("S102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S103() As String
            Get
                Return ResourceManager.GetString("S103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S104() As String
            Get
                Return ResourceManager.GetString("S104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S105() As String
            Get
                Return ResourceManager.GetString("S105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S106() As String
            Get
                Return ResourceManager.GetString("S106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S107() As String
            Get
                Return ResourceManager.GetString("S107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S108() As String
            Get
                Return ResourceManager.GetString("S108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S109() As String
            Get
                Return ResourceManager.GetString("S109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S110() As String
            Get
                Return ResourceManager.GetString("S110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S111() As String
            Get
                Return ResourceManager.GetString("S111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S112() As String
            Get
                Return ResourceManager.GetString("S112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S113() As String
            Get
                Return ResourceManager.GetString("S113", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S114() As String
            Get
                Return ResourceManager.GetString("S114", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S115() As String
            Get
                Return ResourceManager.GetString("S115", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S116() As String
            Get
                Return ResourceManager.GetString("S116", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S117() As String
            Get
                Return ResourceManager.GetString("S117", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S118() As String
            Get
                Return ResourceManager.GetString("S118", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S119() As String
            Get
                Return ResourceManager.GetString("S119", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S120() As String
            Get
                Return ResourceManager.GetString("S120", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S131() As String
            Get
                Return ResourceManager.GetString("S131", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S132() As String
            Get
                Return ResourceManager.GetString("S132", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S133() As String
            Get
                Return ResourceManager.GetString("S133", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S134() As String
            Get
                Return ResourceManager.GetString("S134", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S135() As String
            Get
                Return ResourceManager.GetString("S135", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S136() As String
            Get
                Return ResourceManager.GetString("S136", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S137() As String
            Get
                Return ResourceManager.GetString("S137", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S138() As String
            Get
                Return ResourceManager.GetString("S138", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S139() As String
            Get
                Return ResourceManager.GetString("S139", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S140() As String
            Get
                Return ResourceManager.GetString("S140", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S141() As String
            Get
                Return ResourceManager.GetString("S141", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S142() As String
            Get
                Return ResourceManager.GetString("S142", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S143() As String
            Get
                Return ResourceManager.GetString("S143", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S144() As String
            Get
                Return ResourceManager.GetString("S144", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S145() As String
            Get
                Return ResourceManager.GetString("S145", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S146() As String
            Get
                Return ResourceManager.GetString("S146", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S147() As String
            Get
                Return ResourceManager.GetString("S147", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S148() As String
            Get
                Return ResourceManager.GetString("S148", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S149() As String
            Get
                Return ResourceManager.GetString("S149", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S150() As String
            Get
                Return ResourceManager.GetString("S150", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S151() As String
            Get
                Return ResourceManager.GetString("S151", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S152() As String
            Get
                Return ResourceManager.GetString("S152", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S153() As String
            Get
                Return ResourceManager.GetString("S153", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S154() As String
            Get
                Return ResourceManager.GetString("S154", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S155() As String
            Get
                Return ResourceManager.GetString("S155", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S156() As String
            Get
                Return ResourceManager.GetString("S156", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S157() As String
            Get
                Return ResourceManager.GetString("S157", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S158() As String
            Get
                Return ResourceManager.GetString("S158", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S159() As String
            Get
                Return ResourceManager.GetString("S159", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S160() As String
            Get
                Return ResourceManager.GetString("S160", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S161() As String
            Get
                Return ResourceManager.GetString("S161", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S162() As String
            Get
                Return ResourceManager.GetString("S162", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S163() As String
            Get
                Return ResourceManager.GetString("S163", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S164() As String
            Get
                Return ResourceManager.GetString("S164", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S165() As String
            Get
                Return ResourceManager.GetString("S165", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S166() As String
            Get
                Return ResourceManager.GetString("S166", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S167() As String
            Get
                Return ResourceManager.GetString("S167", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S168() As String
            Get
                Return ResourceManager.GetString("S168", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S169() As String
            Get
                Return ResourceManager.GetString("S169", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S170() As String
            Get
                Return ResourceManager.GetString("S170", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S171() As String
            Get
                Return ResourceManager.GetString("S171", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S172() As String
            Get
                Return ResourceManager.GetString("S172", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S173() As String
            Get
                Return ResourceManager.GetString("S173", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S174() As String
            Get
                Return ResourceManager.GetString("S174", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S175() As String
            Get
                Return ResourceManager.GetString("S175", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S176() As String
            Get
                Return ResourceManager.GetString("S176", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S177() As String
            Get
                Return ResourceManager.GetString("S177", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S178() As String
            Get
                Return ResourceManager.GetString("S178", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S179() As String
            Get
                Return ResourceManager.GetString("S179", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S180() As String
            Get
                Return ResourceManager.GetString("S180", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S181() As String
            Get
                Return ResourceManager.GetString("S181", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S182() As String
            Get
                Return ResourceManager.GetString("S182", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S183() As String
            Get
                Return ResourceManager.GetString("S183", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S184() As String
            Get
                Return ResourceManager.GetString("S184", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S185() As String
            Get
                Return ResourceManager.GetString("S185", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S186() As String
            Get
                Return ResourceManager.GetString("S186", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S187() As String
            Get
                Return ResourceManager.GetString("S187", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S188() As String
            Get
                Return ResourceManager.GetString("S188", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S189() As String
            Get
                Return ResourceManager.GetString("S189", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S190() As String
            Get
                Return ResourceManager.GetString("S190", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S191() As String
            Get
                Return ResourceManager.GetString("S191", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S192() As String
            Get
                Return ResourceManager.GetString("S192", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceContinuePending() As String
            Get
                Return ResourceManager.GetString("ServiceContinuePending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceNotFound() As String
            Get
                Return ResourceManager.GetString("ServiceNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServicePaused() As String
            Get
                Return ResourceManager.GetString("ServicePaused", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServicePausePending() As String
            Get
                Return ResourceManager.GetString("ServicePausePending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceRunning() As String
            Get
                Return ResourceManager.GetString("ServiceRunning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceStart() As String
            Get
                Return ResourceManager.GetString("ServiceStart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceStartPending() As String
            Get
                Return ResourceManager.GetString("ServiceStartPending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceStop() As String
            Get
                Return ResourceManager.GetString("ServiceStop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceStopped() As String
            Get
                Return ResourceManager.GetString("ServiceStopped", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceStopPending() As String
            Get
                Return ResourceManager.GetString("ServiceStopPending", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SLogoA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLogoA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
