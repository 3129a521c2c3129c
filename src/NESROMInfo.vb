Module NESROMInfo

    ''' <summary>
    ''' Returns the number of 16 Kbyte PRG blocks
    ''' </summary>
    Public PRG_Banks As Integer = Nothing
    ''' <summary>
    ''' Returns the number of 8 Kbyte CHR blocks
    ''' </summary>
    Public CHR_Banks As Integer = Nothing
    ''' <summary>
    ''' Returns the mapper number defined in the iNES header
    ''' </summary>
    Public Mapper As Integer = Nothing
    ''' <summary>
    ''' Mirroring stays Horizontal until a header sets it.
    ''' </summary>
    Public Mirroring As NESMOD.NESMIR = NESMOD.NESMIR.Horizontal
    Public FourScreen As Boolean = Nothing
    Public Trainer As Boolean = Nothing
    Public UsesSRAM As Boolean = Nothing
    Public Description As String = "Aucune description disponible."

    ''' <summary>
    ''' Module fields are shared by all callers; Nothing makes flags False and counts 0.
    ''' </summary>
    Public IsLoaded As Boolean = Nothing

End Module
