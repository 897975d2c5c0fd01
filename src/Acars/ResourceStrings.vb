Option Strict On
Option Explicit On

Imports System

Namespace Acars
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module ResourceStrings
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProSimUtils.Resources", GetType(ResourceStrings).Assembly)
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
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CpdlcText() As String
            Get
                Return ResourceManager.GetString("cpdlc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DispatchText() As String
            Get
                Return ResourceManager.GetString("dispatch", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property EmptyDirectoryText() As String
            Get
                Return ResourceManager.GetString("emptyDirectory", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property CpdlcIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_CPDLC", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property Fs9Icon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_FS9", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property FsInnIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_FSInn", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property FsxIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_FSX", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property IvaoIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_IVAO", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property IvapIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_IVAP", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property P3dIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_P3D", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property PfpxIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_PFPX", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property ProSimFmsIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_ProSim_FMS", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property ProSimServerIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_ProSim_Server", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property ProSimUtilsIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_ProSimUtils", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property SatcomIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_SATCOM", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property SbIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_SB", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property StatusFailIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_status_FAIL", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property StatusOkIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_status_OK", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property StatusWarnIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_status_WARN", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property TopcatIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_topcat", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property VatsimIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_VATSIM", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized icon.
        '''</summary>
        Friend ReadOnly Property VPilotIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_vPilot", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SendMessageText() As String
            Get
                Return ResourceManager.GetString("sendmessage", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
