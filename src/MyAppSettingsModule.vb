' Holds one shared settings object, loaded from disk on first use.
Namespace Valtatia.NexusMobilityAddon
Module MyAppSettingsModule

    Friend g_AppSettings As clsSettings = clsSettings.LoadSettings()

End Module
End Namespace
