Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Reconciliation.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property btnClear() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btnClear"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property btnSearch() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btnSearch"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
