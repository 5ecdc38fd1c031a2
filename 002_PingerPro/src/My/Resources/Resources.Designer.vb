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

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PingerPro.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property PingerProbackground_transparent() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PingerProbackground_transparent", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property middle_button_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("middle_button_blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("check", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property checkx() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("checkx", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ShortBlack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ShortBlack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QuestionBlack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QuestionBlack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReverseBlack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ReverseBlack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SplitBlack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SplitBlack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SBlack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SBlack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_gsh1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_gsh1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1Black() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1Black", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _2Black() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_2Black", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _3Black() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_3Black", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _4Black() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_4Black", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _5Black() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_5Black", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6Black() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_6Black", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _7Black() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_7Black", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _8Black() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_8Black", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1Red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1Red", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _2Red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_2Red", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _3Red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_3Red", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _4Red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_4Red", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _5Red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_5Red", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6Red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_6Red", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _7Red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_7Red", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _8Red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_8Red", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_lg1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_lg1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_mg1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_mg1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_rg1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_rg1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_g2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_g2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_lg3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_lg3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_mg3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_mg3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_rg3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_rg3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_g4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_g4", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_lg5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_lg5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_mg5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_mg5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_rg5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_rg5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_g6() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_g6", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_lg7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_lg7", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_mg7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_mg7", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_rg7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_rg7", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wm_g8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wm_g8", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
