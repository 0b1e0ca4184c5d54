Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Ralletor.OneTouchKeyboard.Plugin.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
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
        
        Friend ReadOnly Property DoubleClickBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DoubleClickBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DoubleClickBackgroundButton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DoubleClickBackgroundButton", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MarkGadget() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MarkGadget", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MouseWheel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MouseWheel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Setting() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Setting", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowActiveNextWindow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowActiveNextWindow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowActiveOnly() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowActiveOnly", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowAllClose() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowAllClose", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowAllMinimized() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowAllMinimized", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowAllNomal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowAllNomal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowAllScreenMaxSize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowAllScreenMaxSize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowBottomPosition() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowBottomPosition", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowBringToFront() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowBringToFront", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowClose() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowClose", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowDisplaySwap() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowDisplaySwap", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowLeftPosition() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowLeftPosition", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowLeftRightPosition() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowLeftRightPosition", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowListGadget() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowListGadget", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarkActive9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarkActive9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMarking() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMarking", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMaxHeight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMaxHeight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMaximized() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMaximized", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMaxSize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMaxSize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMaxWidth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMaxWidth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMinimized() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMinimized", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMinimizedStep() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMinimizedStep", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowMove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowMove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowNextScreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowNextScreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowNomal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowNomal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowOptionPosition() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowOptionPosition", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowPrevScreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowPrevScreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowResize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowResize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowRightPosition() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowRightPosition", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowRotation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowRotation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowSendToBack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowSendToBack", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowSwitcher() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowSwitcher", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowSxgaSize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowSxgaSize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowTopBottomPosition() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowTopBottomPosition", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowTopMost() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowTopMost", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowTopPosition() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowTopPosition", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowVgaSize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowVgaSize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WindowXgaSize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindowXgaSize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
