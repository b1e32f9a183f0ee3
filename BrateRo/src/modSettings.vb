''' <summary>
''' Loads the settings once on first access and keeps that instance. If neither the main nor the
''' backup file loads, a default instance is created, saved and returned instead.
''' </summary>
Friend Module modSettings

#Region " Private Fields "

    Private m_ssSettings As SettingsStore

#End Region

#Region " Public Properties "

    Public ReadOnly Property Settings() As SettingsStore
        Get
            If m_ssSettings Is Nothing Then
                Try
                    m_ssSettings = SettingsStore.LoadSettings()
                Catch ex As Exception
                    m_ssSettings = New SettingsStore()
                    m_ssSettings.SaveSettings()
                End Try
            End If
            Return m_ssSettings
        End Get
    End Property

#End Region

End Module
