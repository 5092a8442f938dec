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

        Private resourceDict As New Dictionary(Of String, Object)
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("quameVik.Feedback.Resources", GetType(Resources).Assembly)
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
        '''  寻找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property btn_close() As System.Drawing.Bitmap
            Get
                Return CType(Global.quameVik.CoreReses.Skin.Instance().GetSkinBitmap("btn_close", ResourceManager, resourceDict, resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  寻找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property frm_bg_state() As System.Drawing.Bitmap
            Get
                Return CType(Global.quameVik.CoreReses.Skin.Instance().GetSkinBitmap("frm_bg_state", ResourceManager, resourceDict, resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  寻找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property gif_loading_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gif_loading_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  寻找 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property quameVik() As System.Drawing.Icon
            Get
                If (Not resourceDict.ContainsKey("quameVik") ) Then
                    resourceDict("quameVik") = ResourceManager.GetObject("quameVik", resourceCulture)
                End If
                Return CType(resourceDict("quameVik"),System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  寻找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property pnl_loading_small() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pnl_loading_small", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
