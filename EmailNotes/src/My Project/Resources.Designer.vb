' Strongly typed access to My Project\Resources.resx, written by hand the way Visual Basic's
' resource generator writes it (no generator runs in this build).

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EmailNotes.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property EN_RIBBON_SEARCH() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EN_RIBBON_SEARCH"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("blue"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property green() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("green"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pink() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pink"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property purple() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("purple"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property white() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("white"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property yellow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("yellow"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
