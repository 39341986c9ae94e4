Namespace My
    ''' <summary>The program's settings (user scope, saved in the user's settings file).</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' A single shared instance is made and wrapped by Synchronized, so threads that use it go
        ''' through the settings base's lock.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        ''' <summary>
        ''' Every caller gets that same instance, so they all see the same values.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>The database file; a relative name lies beside the program.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("warehouse.db")>
        Public Property DataFile As String
            Get
                ' The value is read through the settings base's indexer. It stays "warehouse.db"
                ' until another value has been stored.
                Return CType(Me("DataFile"), String)
            End Get
            Set(ByVal value As String)
                Me("DataFile") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        ''' <summary>
        ''' With HideModuleName, code can write My.Settings.DataFile without the module's name.
        ''' </summary>
        Friend ReadOnly Property Settings As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
