Module Module1

    ''' <summary>
    ''' Shared helper used by the barcode functions; the RALVORIA_Barcode_Functions constructor
    ''' assigns it.
    ''' </summary>
    Public gsRALVORIAGeneral As RALVORIA.General.RALVORIA_General_Functions

End Module
