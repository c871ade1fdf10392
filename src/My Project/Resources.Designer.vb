Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CoreGUI_Unattended_Installer_v123230.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CGSYSPROC() As String
            Get
                Return ResourceManager.GetString("CGSYSPROC")
            End Get
        End Property

        Friend ReadOnly Property coregui() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("coregui"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CoreGUI_PRIV() As Byte()
            Get
                Return CType(ResourceManager.GetObject("CoreGUI_PRIV"), Byte())
            End Get
        End Property
    End Module
End Namespace
