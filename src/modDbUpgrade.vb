Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Holds the schema upgrade catalog, plus the SQL that reads, updates or inserts the
''' 'DatabaseVersion' row in tbDBVersion.
''' </summary>
Module modDbUpgrade

    ''' <summary>
    ''' Stays Nothing until the module's constructor runs.
    ''' </summary>
    Public g_udUpgrades As UpgradeDatabase


    Sub New()
        ' Database versions container
        g_udUpgrades = New UpgradeDatabase( _
        "SELECT [Value] FROM [tbDBVersion] WHERE [Property] = 'DatabaseVersion'", _
        "UPDATE [tbDBVersion] SET [Value] = @Value WHERE [Property] = 'DatabaseVersion'", _
        "INSERT INTO [tbDBVersion] ([Property], [Value]) VALUES ('DatabaseVersion', @Value)", _
                New UpgradeVersion() _
            { _
                New UpgradeVersion( _
            "1.0.0.1", _
                    New UpgradeEntryVersion() _
            { _
                New UpgradeTable( _
                    "tbDBVersion", _
                    New UpgradeEntryTable() _
                      {New UpgradeField("Property", SqlDbType.NVarChar, 50, -1, True, False, Nothing, False), _
                       New UpgradeField("Value", SqlDbType.NVarChar, 200, -1, False, False, Nothing, False) _
                      } _
                ) _
            } _
                ) _
            })
    End Sub
End Module
End Namespace
