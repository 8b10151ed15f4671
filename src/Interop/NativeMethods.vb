Imports System.Runtime.InteropServices

Namespace Interop
    ''' <summary>
    ''' Win32 declarations for window style words, device contexts, GDI objects and
    ''' UpdateLayeredWindow. POINT and SIZE use sequential layout so their two Integer fields match
    ''' the native structures field for field.
    ''' </summary>
    Friend NotInheritable Class NativeMethods

        <StructLayout(LayoutKind.Sequential)>
        Public Structure POINT
            Public x As Integer
            Public y As Integer

            Public Sub New(ByVal x As Integer, ByVal y As Integer)
                Me.x = x
                Me.y = y
            End Sub
        End Structure

        <StructLayout(LayoutKind.Sequential)>
        Public Structure SIZE
            Public cx As Integer
            Public cy As Integer

            Public Sub New(ByVal cx As Integer, ByVal cy As Integer)
                Me.cx = cx
                Me.cy = cy
            End Sub
        End Structure

        ''' <summary>
        ''' Pack:=1 keeps the four byte fields contiguous with no padding, which is the size
        ''' UpdateLayeredWindow reads through the pointer.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, Pack:=1)>
        Public Structure BLENDFUNCTION
            Public BlendOp As Byte
            Public BlendFlags As Byte
            Public SourceConstantAlpha As Byte
            Public AlphaFormat As Byte
        End Structure

        ''' <summary>
        ''' SetLastError:=True lets a caller read Marshal.GetLastWin32Error after a failed call.
        ''' GetDC, ReleaseDC and SelectObject lack it, so their errors cannot be read that way.
        ''' </summary>
        <DllImport("user32.dll", SetLastError:=True)>
        Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
        End Function

        <DllImport("user32.dll", SetLastError:=True)>
        Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
        End Function

        ''' <summary>
        ''' The ByRef arguments pass pointers to the structures, which is how the native function
        ''' takes its position, size, source point and blend.
        ''' </summary>
        <DllImport("user32.dll", SetLastError:=True)>
        Public Shared Function UpdateLayeredWindow(ByVal hwnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As POINT, ByRef psize As SIZE, ByVal hdcSrc As IntPtr, ByRef pprSrc As POINT, ByVal crKey As Integer, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Integer) As Boolean
        End Function

        ''' <summary>
        ''' A DC obtained from GetDC must be given back with ReleaseDC for the same window.
        ''' </summary>
        <DllImport("user32.dll")>
        Public Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
        End Function

        <DllImport("user32.dll")>
        Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' A DC from CreateCompatibleDC is freed with DeleteDC, not ReleaseDC.
        ''' </summary>
        <DllImport("gdi32.dll", SetLastError:=True)>
        Public Shared Function CreateCompatibleDC(ByVal hDC As IntPtr) As IntPtr
        End Function

        <DllImport("gdi32.dll", SetLastError:=True)>
        Public Shared Function DeleteDC(ByVal hdc As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' SelectObject returns the object that was selected before. Select it back before calling
        ''' DeleteObject, because GDI does not delete an object still selected into a DC.
        ''' </summary>
        <DllImport("gdi32.dll")>
        Public Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
        End Function

        <DllImport("gdi32.dll", SetLastError:=True)>
        Public Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
        End Function

    End Class
End Namespace
