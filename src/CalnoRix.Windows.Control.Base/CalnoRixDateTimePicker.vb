' A date picker that can show a blank value, paints its own background with a cached brush, and
' turns week numbers on or off in its drop-down calendar through Win32 calls. Blankness is a
' CustomFormat of a single space; OnKeyDown and OnValueChanged switch between that and yyyyMMdd.
' BackColor, WndProc and Dispose share one SolidBrush, rebuilt on each colour change, and
' Mandatory swaps in the shared mandatory colour.
Imports System
Imports System.Windows.Forms

Imports System.Drawing
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports CalnoRix.Utilities
Public Class CalnoRixDateTimePicker
    Inherits DateTimePicker

    Private mbolMandatory As Boolean
    Private mcolEnterFocusColor As Color
    Private mcolLeaveFocusColor As Color
    Private mcolOriginalBackColor As Color

    Private Const GWL_STYLE As Integer = -16
    Private Const MCM_FIRST As Integer = &H1000
    Private Const MCM_GETMINREQRECT As Integer = MCM_FIRST + 9
    Private Const MCS_WEEKNUMBERS As Integer = &H4
    Private Const DTM_FIRST As Integer = &H1000
    Private Const DTM_GETMONTHCAL As Integer = DTM_FIRST + 8

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As _
     Integer, ByVal dwNewLong As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal uMsg As Integer, _
     ByVal lParam As Integer, ByVal lpData As Integer) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal uMsg As Integer, _
     ByVal lParam As Integer, ByRef lpData As Rectangle) As Integer
    End Function

    <DllImport("user32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, _
     SetLastError:=True)> _
    Private Shared Function MoveWindow(ByVal hwnd As IntPtr, ByVal x As Integer, _
     ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, _
     ByVal bRepaint As Boolean) As Integer
    End Function

    Private m_ShowWeekNumbers As Boolean
    ''' <summary>
    ''' Created lazily in WndProc or by BackColor, replaced on each colour change and disposed with
    ''' the control.
    ''' </summary>
    Private m_BackBrush As SolidBrush

    <Browsable(True), DesignerSerializationVisibility( _
     DesignerSerializationVisibility.Visible)> _
    Public Property ShowWeekNumbers() As Boolean
        Get
            Return m_ShowWeekNumbers
        End Get
        Set(ByVal Value As Boolean)
            m_ShowWeekNumbers = Value
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility( _
     DesignerSerializationVisibility.Visible)> _
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            ' The previous brush is disposed before one is built from the new colour, so repeated
            ' sets do not leak brushes.
            If m_BackBrush IsNot Nothing Then
                m_BackBrush.Dispose()
            End If
            MyBase.BackColor = Value
            m_BackBrush = New SolidBrush(BackColor)
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim g As Graphics
        Dim dtValue, dtReset As Date
        ' On message 513, a value equal to 1 January 1901 is replaced with the current date and
        ' time before the base handler runs.
        If m.Msg = 513 Then
            dtValue = Value
            dtReset = #1/1/1901#
            If dtValue = dtReset Then Value = Date.Now
        End If


        ' For message &H14 the control fills its client area with the background brush on the
        ' device context passed in WParam and skips the base handler; every other message goes to
        ' the base.
        If m.Msg = &H14 Then
            g = Graphics.FromHdc(m.WParam)
            If m_BackBrush Is Nothing Then
                m_BackBrush = New SolidBrush(BackColor)
            End If
            g.FillRectangle(m_BackBrush, ClientRectangle)
            g.Dispose()
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso m_BackBrush IsNot Nothing Then
            m_BackBrush.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        Dim p As IntPtr
        Dim l As Integer

        ' The calendar is a Win32 window only on Windows; elsewhere (Mono) these calls don't exist.
        If Environment.OSVersion.Platform = System.PlatformID.Win32NT Then
        p = SendMessage(Handle, DTM_GETMONTHCAL, 0, 0)

        l = GetWindowLong(p, GWL_STYLE)
        ' Only the week-number bit is set or cleared, leaving the other style bits alone; for
        ' example a style of &H10 becomes &H14 when showing and stays &H10 when hiding.
        If ShowWeekNumbers Then
            l = l Or MCS_WEEKNUMBERS
        Else
            l = l And (Not MCS_WEEKNUMBERS)
        End If

        SetWindowLong(p, GWL_STYLE, l)

        Dim r As New Rectangle
        ' The minimum size is queried after the style change so the measured rectangle allows for
        ' the week-number column when it is shown; the width then gets two extra pixels.
        SendMessage(p, MCM_GETMINREQRECT, 0, r)

        MoveWindow(p, 0, 0, r.Right + 2, r.Bottom, True)
        End If

        MyBase.OnDropDown(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' A single-space custom format shows the control blank. Top-row digit keys (48 to 57)
        ' restore yyyyMMdd only while blank; because of the grouping, keypad digits (96 to 105)
        ' set it whatever the current format.
        If e.KeyCode = Keys.Delete Then
            Me.CustomFormat = " "
        Else
            If (CustomFormat = " " AndAlso (e.KeyValue >= 48 AndAlso e.KeyValue <= 57)) OrElse (e.KeyValue >= 96 AndAlso e.KeyValue <= 105) Then
                CustomFormat = "yyyyMMdd"
            End If
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal eventargs As System.EventArgs)
        MyBase.OnValueChanged(eventargs)
        ' Runs after the base raises ValueChanged: the minimum date displays blank and any other
        ' date uses yyyyMMdd, so picking a date undoes a Delete.
        If Value = MinDate Then
            CustomFormat = " "
        Else
            CustomFormat = "yyyyMMdd"
        End If
    End Sub


    Public Property Mandatory() As Boolean
        Get
            Return mbolMandatory
        End Get
        Set(ByVal Value As Boolean)
            ' The colour to restore is saved only on a false-to-true change, so setting True twice
            ' cannot overwrite it; clearing restores it only while the mandatory colour still
            ' shows.
            If Value AndAlso Not mbolMandatory Then mcolOriginalBackColor = Me.BackColor
            mbolMandatory = Value
            If mbolMandatory Then
                Me.BackColor = CalnoRixConstant.MandatoryColor
            Else
                If Me.BackColor = CalnoRixConstant.MandatoryColor Then Me.BackColor = mcolOriginalBackColor
            End If
        End Set
    End Property
    Public Property EnterFocusColor() As Color
        Get
            Return mcolEnterFocusColor
        End Get
        Set(ByVal Value As Color)
            mcolEnterFocusColor = Value
        End Set
    End Property

    Public Property LeaveFocusColor() As Color
        Get
            Return mcolLeaveFocusColor
        End Get
        Set(ByVal Value As Color)
            mcolLeaveFocusColor = Value
        End Set
    End Property


End Class
