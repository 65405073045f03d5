'------------------------------------------------------------------------------
' The project's own My.Resources: the strongly typed access to My Project/Resources.resx,
' laid out as Visual Studio generates it, with only the members that the code calls.
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' The resources that the build embeds from Resources.resx as matrix_desktop.Resources.
        ''' </summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("matrix_desktop.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The confirm sound, played by CONFIRM_SOUND.
        ''' </summary>
        Friend ReadOnly Property interface_confirm() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("interface_confirm")
            End Get
        End Property
    End Module
End Namespace
