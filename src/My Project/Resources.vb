' Placeholder resources: the toolbar art of the project is missing, so every icon below is a blank
' 20×20 bitmap until the real images are added.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly icon_open As New Bitmap(20, 20)
        Friend ReadOnly icon_play As New Bitmap(20, 20)
        Friend ReadOnly icon_pause As New Bitmap(20, 20)
        Friend ReadOnly icon_stop As New Bitmap(20, 20)
        Friend ReadOnly icon_help As New Bitmap(20, 20)
        Friend ReadOnly icon_chip As New Bitmap(20, 20)
        Friend ReadOnly icon_question As New Bitmap(20, 20)
    End Module
End Namespace
