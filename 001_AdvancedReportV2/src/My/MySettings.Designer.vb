Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The settings class that My.Settings (MySettingsProperty.Designer.vb) returns. The program
    ''' keeps its settings in INI files, so it holds no setting of its own.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace
