Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ErrorsAndSubmissions.Res", GetType(Res).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Balance() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Balance", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BtnX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BtnX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BtnXsmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BtnXsmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BtnXSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BtnXSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cb_empty() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cb_empty", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cb_full() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cb_full", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc70() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cc70", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CloseSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CloseSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CloseSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CloseSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ControlPanel25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ControlPanel25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cx70() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cx70", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Download25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Download25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnBGrey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnBGrey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnBsmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnBsmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnBSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnBSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnCancel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnCancel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnCancelGrey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnCancelGrey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnCancelSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnCancelSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnCancelSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnCancelSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnCGrey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnCGrey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnCsmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnCsmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnCSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnCSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnNsmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnNsmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnNSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnNSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnOK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnOK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnOKGrey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnOKGrey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnOKsmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnOKsmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnOKSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnOKSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnY() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnY", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnYG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnYG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnYsmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnYsmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EOBtnYSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EOBtnYSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fsLogosmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fsLogosmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvoiceSearch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InvoiceSearch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Notes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Notes", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ok", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property okGrey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("okGrey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property okNot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("okNot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property okNotOrange() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("okNotOrange", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property okNots() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("okNots", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property okYellow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("okYellow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Proxy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Proxy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sams() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sams", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SignOut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SignOut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Submit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Submit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SubmitClick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SubmitClick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SubmitGrey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SubmitGrey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SubmitSwirl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SubmitSwirl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Validate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Validate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property working() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("working", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
