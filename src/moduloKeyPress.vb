''' <summary>
''' Blocks typed characters that IsNumeric rejects, except backspace (code 8).
''' </summary>
Module ModuloKeyPress
  Sub keyPress(sender As Object, e As KeyPressEventArgs)
    If Not IsNumeric(e.KeyChar) And Not (Asc(e.KeyChar) = 8) Then
      e.Handled = True
    End If
  End Sub
End Module
