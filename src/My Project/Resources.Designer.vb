Namespace My.Resources

    ''' <summary>
    ''' Resources.resx の画像を取得する
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("SQLHelperS.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property commit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("commit"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sqlHelpers() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sqlHelpers"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
