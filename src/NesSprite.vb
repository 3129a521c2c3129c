''' <summary>
''' Holds one sprite's position, tile number and attribute byte, each starting at zero.
''' </summary>
Public Class NesSprite
    Public X As Integer = 0
    Public Y As Integer = 0
    Public Tile As Integer = 0
    Public Attribute As Byte = Nothing
End Class
