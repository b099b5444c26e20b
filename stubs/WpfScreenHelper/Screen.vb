' Stand-in for the WpfScreenHelper package, which no registry here serves: only what
' Seldaro.WPF.Shared's MultiScreenWindowHelper calls, handed on to System.Windows.Forms.Screen.
Imports System.Windows
Imports System.Windows.Interop

Public Class Screen

    Private ReadOnly _screen As System.Windows.Forms.Screen

    Private Sub New(screen As System.Windows.Forms.Screen)
        _screen = screen
    End Sub

    ''' <summary>The screen that holds the point, given in device pixels.</summary>
    Public Shared Function FromPoint(point As Point) As Screen
        Return New Screen(System.Windows.Forms.Screen.FromPoint(New System.Drawing.Point(CInt(point.X), CInt(point.Y))))
    End Function

    ''' <summary>The screen that holds the largest part of the window.</summary>
    Public Shared Function FromWindow(window As Window) As Screen
        Return New Screen(System.Windows.Forms.Screen.FromHandle(New WindowInteropHelper(window).Handle))
    End Function

    Public ReadOnly Property DeviceName As String
        Get
            Return _screen.DeviceName
        End Get
    End Property

    ''' <summary>The working area in device pixels.</summary>
    Public ReadOnly Property WorkingArea As Rect
        Get
            Dim area = _screen.WorkingArea
            Return New Rect(area.X, area.Y, area.Width, area.Height)
        End Get
    End Property

    ''' <summary>The working area in WPF units: device pixels scaled by the screen's DPI.</summary>
    Public ReadOnly Property WpfWorkingArea As Rect
        Get
            Dim area = WorkingArea
            Using graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Dim scaleX = graphics.DpiX / 96.0, scaleY = graphics.DpiY / 96.0
                Return New Rect(area.X / scaleX, area.Y / scaleY, area.Width / scaleX, area.Height / scaleY)
            End Using
        End Get
    End Property

End Class

Public Class MouseHelper

    ''' <summary>The mouse position in device pixels.</summary>
    Public Shared ReadOnly Property MousePosition As Point
        Get
            Dim position = System.Windows.Forms.Cursor.Position
            Return New Point(position.X, position.Y)
        End Get
    End Property

End Class
