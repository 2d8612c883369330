Imports System.Runtime.InteropServices

''' <summary>
''' A sign-in that does not go on: an unknown user ID is refused in the dialog, and Cancel ends the
''' program cleanly.
''' </summary>
Partial Public Class StartTests

    <Fact>
    Public Sub SignInRefusesAnUnknownUserID()
        Using frm As New frmLogin
            frm.Show()
            Fill(frm, "txtUserID", "NOBODY")
            Fill(frm, "txtPassword", "super")
            Press(frm, "btnOK")
            Assert.Equal(DialogResult.None, frm.DialogResult)
            Assert.Equal("Invalid User ID or Password.", frm.Controls.Find("lblMessage", True)(0).Text)
        End Using
    End Sub

    ''' <summary>A key event of the X display the tests run on (XKeyEvent, padded to an XEvent).</summary>
    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XKeyEvent
        Public Type As Integer
        Public Serial As IntPtr
        Public SendEvent As Integer
        Public Display As IntPtr
        Public Window As IntPtr
        Public Root As IntPtr
        Public Subwindow As IntPtr
        Public Time As IntPtr
        Public X, Y, XRoot, YRoot As Integer
        Public State, Keycode As Integer
        Public SameScreen As Integer
    End Structure

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal ptrName As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr, ByVal ptrWindow As IntPtr, ByRef ptrRoot As IntPtr, ByRef ptrParent As IntPtr, ByRef ptrChildren As IntPtr, ByRef intChildren As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr, ByVal ptrWindow As IntPtr, ByRef ptrName As IntPtr) As Integer
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr, ByVal ptrKeysym As IntPtr) As Byte
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr, ByVal ptrWindow As IntPtr, ByVal intPropagate As Integer, ByVal ptrMask As IntPtr, ByRef objEvent As XKeyEvent) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr) As Integer

    ''' <summary>The top window of the display named strName, or zero while there is none.</summary>
    Private Shared Function TopWindow(ByVal ptrDisplay As IntPtr, ByVal strName As String) As IntPtr
        Dim ptrRoot, ptrParent, ptrChildren, ptrName As IntPtr
        Dim intChildren As Integer
        XQueryTree(ptrDisplay, XDefaultRootWindow(ptrDisplay), ptrRoot, ptrParent, ptrChildren, intChildren)
        For intChild As Integer = 0 To intChildren - 1
            Dim ptrWindow As IntPtr = Marshal.ReadIntPtr(ptrChildren, intChild * IntPtr.Size)
            If XFetchName(ptrDisplay, ptrWindow, ptrName) <> 0 AndAlso Marshal.PtrToStringAnsi(ptrName) = strName Then Return ptrWindow
        Next
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' The program itself, started as the README starts it: Escape (the sign-in's Cancel) is pressed
    ''' in its sign-in window.
    ''' </summary>
    <Fact>
    Public Sub CancelAtSignInEndsTheProgramWithoutError()
        Dim objStart As New ProcessStartInfo("mono", "TradEConnect.exe") With {.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        objStart.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim ptrDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        Using objProgram As Process = Process.Start(objStart)
            Dim tskOutput As Task(Of String) = objProgram.StandardOutput.ReadToEndAsync()
            Dim tskErrors As Task(Of String) = objProgram.StandardError.ReadToEndAsync()
            For intWait As Integer = 1 To 120
                If objProgram.WaitForExit(500) Then Exit For
                Dim ptrSignIn As IntPtr = TopWindow(ptrDisplay, "iTradeConnect Login")
                If ptrSignIn <> IntPtr.Zero Then
                    For Each intType As Integer In {2, 3}
                        Dim objKey As New XKeyEvent With {.Type = intType, .Window = ptrSignIn, .Keycode = XKeysymToKeycode(ptrDisplay, New IntPtr(&HFF1B)), .SameScreen = 1}
                        XSendEvent(ptrDisplay, ptrSignIn, 0, IntPtr.Zero, objKey)
                    Next
                    XFlush(ptrDisplay)
                End If
            Next
            XCloseDisplay(ptrDisplay)
            If Not objProgram.HasExited Then objProgram.Kill()
            Assert.Equal(0, objProgram.ExitCode)
            Assert.DoesNotContain("Exception", tskOutput.Result & tskErrors.Result)
        End Using
    End Sub

End Class
