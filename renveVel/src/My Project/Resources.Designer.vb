Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("renveVel.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PhoneGreen32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PhoneGreen32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PhoneGreen32Over() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PhoneGreen32Over"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PhoneGrey32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PhoneGrey32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PhoneRed32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PhoneRed32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PhoneRed32Over() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PhoneRed32Over"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Search() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Search"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
