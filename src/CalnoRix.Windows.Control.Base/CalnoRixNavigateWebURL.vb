''' <summary>
''' Opens a URL via Process.Start in the named browser if given, else or on failure with the default
''' handler.
''' </summary>
Public Class CalnoRixNavigateWebURL

  Public Sub NavigateWebURL(ByVal URL As String, Optional ByVal browser As String = "default")
    If Not browser = "default" Then
      Try
        System.Diagnostics.Process.Start(browser, URL)
      Catch ex As Exception
        System.Diagnostics.Process.Start(URL)
      End Try

    Else
      System.Diagnostics.Process.Start(URL)
    End If
  End Sub
End Class
