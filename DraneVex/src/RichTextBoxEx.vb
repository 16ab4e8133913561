' A RichTextBox that can freeze redrawing while keeping the user's selection and scroll position,
' then restore both and optionally scroll down a number of lines. Each public method that is
' called from another thread re-runs itself on the UI thread through Invoke with its own delegate
' type. SuspendPainting and ResumePainting must be called as a pair, and a _Painting flag makes
' repeated calls of either one do nothing.
Imports System.Runtime.InteropServices

Public Class RichTextBoxEx
    Inherits RichTextBox
    ''' <summary>
    ''' This overload passes a Point by reference so EM_GETSCROLLPOS can write the scroll position
    ''' into _ScrollPoint and EM_SETSCROLLPOS can read it.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" _
          Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, _
          ByVal wParam As Integer, ByRef lParam As Point) As IntPtr

    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMSg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr

    Private Const WM_USER As Integer = 1024
    Private Const WM_SETREDRAW As Integer = 11
    Private Const EM_GETEVENTMASK As Integer = (WM_USER + 59)
    Private Const EM_SETEVENTMASK As Integer = (WM_USER + 69)
    Private Const EM_GETSCROLLPOS As Integer = (WM_USER + 221)
    Private Const EM_SETSCROLLPOS As Integer = (WM_USER + 222)
    Private Const EM_GETLINECOUNT As Integer = 186
    Private Const EM_LINESCROLL As Integer = 182

    Private _ScrollPoint As Point
    Private _Painting As Boolean = True
    Private _EventMask As IntPtr
    Private _SuspendIndex As Integer = 0
    Private _SuspendLength As Integer = 0

    Public Sub SuspendPainting()

        If (Me.InvokeRequired) Then
            Dim d As New SuspendPaintingInvoker(AddressOf SuspendPainting)
            Me.Invoke(d)
        Else
            ' The flag stops a second suspend from overwriting the saved selection and scroll
            ' position. If an exception occurs before the flag is set, painting stays marked as
            ' on.
            If (_Painting = True) Then
                Try
                    _SuspendIndex = Me.SelectionStart
                    _SuspendLength = Me.SelectionLength
                    SendMessage(Me.Handle, EM_GETSCROLLPOS, 0, _ScrollPoint)
                    ' WM_SETREDRAW 0 stops the control from repainting until ResumePainting turns
                    ' redrawing back on.
                    SendMessage(Me.Handle, WM_SETREDRAW, 0, IntPtr.Zero)
                    _EventMask = SendMessage(Me.Handle, EM_GETEVENTMASK, 0, IntPtr.Zero)
                    _Painting = False
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Public Sub SetTextThreadSafe(ByVal Text As String)
        If (Me.InvokeRequired) Then
            Dim d As New SetTextThreadSafeInvoker(AddressOf SetTextThreadSafe)
            Me.Invoke(d, New Object() {Text})
        Else
            Me.Text = Text
        End If
    End Sub

    Public Sub ResumePainting(scrollNumLineas As Integer)

        If (Me.InvokeRequired) Then
            Dim d As New ResumePaintingInvoker(AddressOf ResumePainting)
            Me.Invoke(d, New Object() {scrollNumLineas})
        Else
            If (_Painting = False) Then
                Try
                    ' The selection is restored before the scroll position, because selecting can
                    ' scroll the caret into view; setting the scroll afterwards keeps the saved
                    ' view.
                    Me.Select(_SuspendIndex, _SuspendLength)
                    SendMessage(Me.Handle, EM_SETSCROLLPOS, 0, _ScrollPoint)
                    ' EM_LINESCROLL scrolls vertically by lParam lines, where a positive count
                    ' scrolls down.
                    If scrollNumLineas <> 0 Then SendMessage(Me.Handle, EM_LINESCROLL, 0, scrollNumLineas) 'scroll n lineas hacia abajo
                    SendMessage(Me.Handle, EM_SETEVENTMASK, 0, _EventMask)
                    SendMessage(Me.Handle, WM_SETREDRAW, 1, IntPtr.Zero)
                    _Painting = True
                    ' Turning redraw back on does not repaint by itself, so Invalidate asks for a
                    ' full repaint.
                    Me.Invalidate()
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Delegate Sub ResumePaintingInvoker(scrollNumLineas As Integer)
    Private Delegate Sub SetTextThreadSafeInvoker(ByVal Text As String)
    Private Delegate Sub SuspendPaintingInvoker()
End Class
