Namespace My.Resources
    ''' <summary>
    ''' The project's resources; the icon has no image in the checkout and is a blank one.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property TaldaTo_Asbest_Rapportage_icon As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
    End Module
End Namespace
