' Placeholder resources: the toolbar art of the project is missing, so every icon below is a blank
' 20×20 bitmap until the real images are added.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property icon_open As Bitmap
            Get
                Return New Bitmap(20, 20)
            End Get
        End Property
        Friend ReadOnly Property icon_play As Bitmap
            Get
                Return New Bitmap(20, 20)
            End Get
        End Property
        Friend ReadOnly Property icon_pause As Bitmap
            Get
                Return New Bitmap(20, 20)
            End Get
        End Property
        Friend ReadOnly Property icon_stop As Bitmap
            Get
                Return New Bitmap(20, 20)
            End Get
        End Property
        Friend ReadOnly Property icon_help As Bitmap
            Get
                Return New Bitmap(20, 20)
            End Get
        End Property
        Friend ReadOnly Property icon_chip As Bitmap
            Get
                Return New Bitmap(20, 20)
            End Get
        End Property
        Friend ReadOnly Property icon_question As Bitmap
            Get
                Return New Bitmap(20, 20)
            End Get
        End Property
    End Module
End Namespace
