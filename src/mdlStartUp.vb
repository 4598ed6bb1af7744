Namespace Valtatia.NexusMobilityAddon
Module mdlStartUp

  Private Sub GetAssemblyVersion()

    Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
    Dim strNameArray() As String = asm.FullName.Split(","c)
    g_strAssemblyVersion = strNameArray(1)
    g_strAssemblyVersion = g_strAssemblyVersion.Replace("=", " ")
    g_strAssemblyVersion = g_strAssemblyVersion.Substring(0, g_strAssemblyVersion.LastIndexOf("."))

  End Sub

  ''' <summary>
  ''' Must run before any database call, because mdlSQLCE reads g_strDatabaseFile and
  ''' g_strConnectionString.
  ''' </summary>
  Private Sub GetConfigurations()

    ' Each setting is copied once into a global, so later changes to g_AppSettings are not seen
    ' through these globals.
    g_strDeviceModel = g_AppSettings.DeviceModel
    g_intGridRowHeight = g_AppSettings.GridRowHeight
    g_strWarehouseID = g_AppSettings.WarehouseID
    g_strDeviceName = g_AppSettings.DeviceName
    g_strSQLConnectionString = g_AppSettings.SQLConnectionString
    g_strDatabaseDirectory = g_AppSettings.DatabaseDirectory
    g_strDatabaseFile = g_AppSettings.DatabaseFile
    g_strConnectionString = g_AppSettings.ConnectionString

  End Sub

  Sub Main()

    Try

      GetAssemblyVersion()

      GetConfigurations()

      clsIntermec.EnableScanner()

      Dim dlg As New frmSplashScreen
      ' Show the splash screen. Proceed if Ok pressed. 
      If dlg.ShowDialog() = DialogResult.OK Then
        Dim frm As New frmMainMenu
        ' Both forms are modal, so Main returns, and the program ends, once the main menu closes.
        frm.ShowDialog()
      End If

    Catch ex As Exception
      ' Any exception thrown during startup or inside either form ends up here.
      MessageBox.Show(ex.Message, "Errors", MessageBoxButtons.OK, _
        MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
      Application.Exit()
    End Try

  End Sub

End Module
End Namespace
