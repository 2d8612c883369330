' Shows a modal error box with one OK button, using the optional module name as the caption, which
' is blank when omitted.
Imports System.Windows.Forms
Module Message
    Public Sub CriticalBox(ByRef strMessage As String, Optional ByRef strModuleName As String = "")
        'Critical Message Box
        MessageBox.Show(strMessage, _
                        strModuleName, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
    End Sub
End Module
