Imports System.Runtime.InteropServices
''' <summary>
''' Wraps the Win32 activation context calls. The handle from CreateContext is held until Clear,
''' ReleaseContext or Dispose releases it.
''' </summary>
Public Class SimConnect_ActivationContextHelper
    Implements IDisposable

    ''' <summary>
    ''' Field order and types mirror the Win32 ACTCTX layout that CreateActCtx reads. cbSize must
    ''' carry this structure's marshalled size.
    ''' </summary>
    Structure ACTCTX
        Public cbSize As Integer
        Public dwFlags As UInteger
        Public lpSource As String
        Public wProcessorSArchitecture As UShort
        Public wLangId As UShort
        Public lpAssemblyDirectory As String
        Public lpResourceName As String
        Public lpApplicationName As String
    End Structure

    <DllImport("KERNEL32.dll", EntryPoint:="CreateActCtx", SetLastError:=True)> _
    Private Shared Function CreateActCtx(ByRef actctx As ACTCTX) As IntPtr
    End Function

    <DllImport("KERNEL32.dll", EntryPoint:="ActivateActCtx", SetLastError:=True)> _
    Private Shared Function ActivateActCtx(hActCtx As IntPtr, ByRef lpCookie As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    <DllImport("KERNEL32.dll", EntryPoint:="DeactivateActCtx")> _
    Private Shared Function DeactivateActCtx(dwFlags As UInteger, lpCookie As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    <DllImport("KERNEL32.dll", EntryPoint:="ReleaseActCtx")> _
    Private Shared Function ReleaseActCtx(hActCtx As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    ''' <summary>
    ''' Makes CreateActCtx use lpAssemblyDirectory when it resolves the assemblies named in the
    ''' manifest.
    ''' </summary>
    Private Const ACTCTX_FLAG_ASSEMBLY_DIRECTORY_VALID As Integer = &H4
    Private m_hActCtx As IntPtr = IntPtr.Zero

    ' IDisposable
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            Clear()
        End If
        ' This is set whether or not Clear ran, so later Dispose calls skip the release.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub Clear()
        ' A zero handle means nothing is held, so repeated calls do nothing.
        If IntPtr.Zero <> m_hActCtx Then
            ReleaseActCtx(m_hActCtx)
            m_hActCtx = IntPtr.Zero
        End If
    End Sub

    Public Sub ActivationContextHelper()
        m_hActCtx = IntPtr.Zero
    End Sub

    Public Function CreateContext(manifestPath As String, rootfolder As String, ByRef dwError As UInteger) As Boolean
        Dim actCtx As ACTCTX = New ACTCTX()
        actCtx.cbSize = Marshal.SizeOf(GetType(ACTCTX))
        actCtx.dwFlags = 0

        actCtx.lpSource = manifestPath
        actCtx.lpAssemblyDirectory = rootfolder
        ' This replaces the earlier zero, so this flag is the only one in effect.
        actCtx.dwFlags = ACTCTX_FLAG_ASSEMBLY_DIRECTORY_VALID

        Try
            ' CreateActCtx reports failure through the handle it returns rather than by throwing:
            ' an invalid handle (-1) is not kept, and the Win32 error goes to dwError. The catch
            ' only covers errors raised on the managed side.
            m_hActCtx = CreateActCtx(actCtx)
            If m_hActCtx = New IntPtr(-1) Then
                dwError = CUInt(Marshal.GetLastWin32Error())
                m_hActCtx = IntPtr.Zero
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function ActivateContext(ByRef dwError As UInteger) As IntPtr
        Dim cookie As IntPtr = IntPtr.Zero

        Try

            Dim nActCtxCookie As IntPtr = cookie

            ' Activation is per thread. The returned cookie must go to DeactivateContext on the
            ' same thread, before the handle is released. A failed activation gives a zero cookie
            ' and its Win32 error in dwError.
            If ActivateActCtx(m_hActCtx, nActCtxCookie) Then
                cookie = nActCtxCookie
            Else
                dwError = CUInt(Marshal.GetLastWin32Error())
            End If
        Catch ex As Exception
        End Try
        Return cookie
    End Function

    Public Function DeactivateContext(cookie As IntPtr, ByRef dwError As UInteger) As Boolean
        Try
            DeactivateActCtx(0, cookie)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function ReleaseContext(ByRef dwError As UInteger) As Boolean
        Try
            ReleaseActCtx(m_hActCtx)
            m_hActCtx = IntPtr.Zero
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
