Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class frmMain

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PriviTor.frmMain", GetType(frmMain).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property cmsTree_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("cmsTree.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property ContextMenuText_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("ContextMenuText.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property imlMenu_ImageStream() As System.Windows.Forms.ImageListStreamer
            Get
                Dim obj As Object = ResourceManager.GetObject("imlMenu.ImageStream", resourceCulture)
                Return CType(obj, System.Windows.Forms.ImageListStreamer)
            End Get
        End Property

        Friend Shared ReadOnly Property imlMenu_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("imlMenu.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property imlTree_ImageStream() As System.Windows.Forms.ImageListStreamer
            Get
                Dim obj As Object = ResourceManager.GetObject("imlTree.ImageStream", resourceCulture)
                Return CType(obj, System.Windows.Forms.ImageListStreamer)
            End Get
        End Property

        Friend Shared ReadOnly Property imlTree_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("imlTree.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuProvider_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("MenuProvider.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuMain_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("mnuMain.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintDocument_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("PrintDocument.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property ToolTip_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolTip.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property tsbDemote_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tsbDemote.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tsbMoveDown_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tsbMoveDown.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tsbMoveUp_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tsbMoveUp.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tsbPromote_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tsbPromote.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tspMain_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("tspMain.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property
    End Class
End Namespace
