' Shares the settings object and the roaming per-user paths of the catalog and settings XML files.
Imports System.IO

Friend Module GlobalVariables

    Public settings As XmlSettingsFile

    Public ReadOnly CatalogFileName As String = Path.Combine(RoamingUserApplicationDataPath, "DiscCatalog.xml")
    Public ReadOnly SettingsFileName As String = Path.Combine(RoamingUserApplicationDataPath, "AppSettings.xml")

End Module
