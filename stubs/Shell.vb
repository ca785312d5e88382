' STAND-IN for the Windows shell behind Process.Start: Mono 6.8 here never reaches xdg-open when it is
' asked to open a web address or a document (its runtime gives up once it has found the handler).
' Compiled into the program, this Process takes the place of System's for the program's calls and hands
' the address or file to xdg-open (Debian's xdg-utils) through System's own Process.
Imports System.Reflection
Imports System.Runtime.ExceptionServices

Namespace Global.System.Diagnostics

    Public Class Process
        Public ReadOnly Property StartInfo As New ProcessStartInfo

        Public Shared Function Start(ByVal fileName As String) As Process
            Dim opened As New Process
            opened.StartInfo.FileName = fileName
            opened.Start()
            Return opened
        End Function

        Public Function Start() As Boolean
            Dim shell As New ProcessStartInfo("xdg-open", """" & StartInfo.FileName & """") With {.UseShellExecute = False}
            Dim realProcess As Type = GetType(ProcessStartInfo).Assembly.GetType("System.Diagnostics.Process")
            Try
                realProcess.GetMethod("Start", New Type() {GetType(ProcessStartInfo)}).Invoke(Nothing, New Object() {shell})
            Catch ex As TargetInvocationException
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
            Return True
        End Function
    End Class
End Namespace
