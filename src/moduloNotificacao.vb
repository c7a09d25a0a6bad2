''' <summary>
''' One shared tray NotifyIcon that the save routines reuse for balloons.
''' </summary>
Module ModuloNotificacao
  Public notiicon As New NotifyIcon
End Module
