' Frees managed memory, then asks Windows to trim this process's working set and page out unused
' memory.
Option Strict On
Option Explicit On

Imports System

Public Class IXTADORMemory
    Private Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal hProcess As IntPtr, ByVal dwMinimumWorkingSetSize As Int32, ByVal dwMaximumWorkingSetSize As Int32) As Int32


    Public Sub SwapOutProcess()
        Try
            GC.Collect()

            GC.WaitForPendingFinalizers()
            ' Runs only on NT-based Windows; passing -1 for both sizes requests the trim, and any
            ' failure is silently ignored.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
