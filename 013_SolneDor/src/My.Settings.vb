<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SolneDor.Tests")>

Namespace My
    ''' <summary>
    ''' The project's settings: the standard font of the lists.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the instance so that every thread reads and writes it through the
        ''' same lock.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <System.Configuration.UserScopedSetting(), System.Configuration.DefaultSettingValue("Tahoma, 9.75pt")>
        Public Property Standard As System.Drawing.Font
            Get
                ' With nothing saved for the user, this answers the default parsed from "Tahoma,
                ' 9.75pt".
                Return CType(Me("Standard"), System.Drawing.Font)
            End Get
            Set(value As System.Drawing.Font)
                Me("Standard") = value
            End Set
        End Property
    End Class
End Namespace
