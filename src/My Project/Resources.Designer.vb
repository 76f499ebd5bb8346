Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the images in My Project\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("AiSort.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The folder-button image of FrmFindFolders.
        ''' </summary>
        Friend ReadOnly Property OPEN() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OPEN"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
