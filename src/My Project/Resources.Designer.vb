Namespace My.Resources
  ''' <summary>
  ''' The project's resources. The tray icon is a blank placeholder image.
  ''' </summary>
  Friend Module Resources
    Friend ReadOnly Property system_software_installer_arrow_down_22486 As Icon
      Get
        Return New Icon(GetType(Resources).Assembly.GetManifestResourceStream("system_software_installer_arrow_down_22486.ico"))
      End Get
    End Property
  End Module
End Namespace
