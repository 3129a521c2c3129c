''' <summary>
''' Holds two pattern bytes (indices 0 and 1), position, index and attribute, all zero-initialized.
''' </summary>
Public Class SpritePatternClass
    Public Patterns(1) As Byte
    Public X As Integer = 0
    Public Y As Integer = 0
    Public Index As Integer = Nothing
    Public Attr As Byte = Nothing
End Class
