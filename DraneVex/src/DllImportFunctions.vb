''' <summary>
''' Wraps user32 calls to tell whether the foreground window belongs to the current process and to
''' read the screen cursor position. ApplicationIsActivated gets the foreground window handle, asks
''' Windows which process owns it, and compares that id with this process's id. GetCursorPos and
''' GetCursor bind to the same native entry point under two names, and both fill a POINTAPI passed
''' by reference.
''' </summary>
Public Module DllImportFunctions
    ''' <summary>
    ''' Field order x then y sets the layout that the native cursor call fills.
    ''' </summary>
    Public Structure POINTAPI
        Public x As Integer
        Public y As Integer

        Public Sub New(pX As Integer, pY As Integer)
            x = pX
            y = pY
        End Sub
    End Structure

    <System.Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Function GetForegroundWindow() As IntPtr

    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Private Function GetWindowThreadProcessId(handle As IntPtr, ByRef processId As Integer) As Integer

    End Function

    Public Function ApplicationIsActivated() As Boolean
        Dim activatedHandle = GetForegroundWindow()
        If (activatedHandle = IntPtr.Zero) Then
            Return False       ' No window is currently activated
        End If

        Dim procId = Process.GetCurrentProcess.Id
        Dim activeProcId As Integer
        ' The returned thread id is ignored; only the process id written through the ByRef
        ' argument is used.
        GetWindowThreadProcessId(activatedHandle, activeProcId)

        ' For example, if the foreground window is owned by process 4120 and this process is 4120,
        ' the result is True.
        Return activeProcId = procId
    End Function

    <System.Runtime.InteropServices.DllImport("User32.dll")>
    Public Function GetCursorPos(ByRef pt As POINTAPI) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="GetCursorPos")>
    Public Function GetCursor(ByRef pt As POINTAPI) As Integer
    End Function


End Module
