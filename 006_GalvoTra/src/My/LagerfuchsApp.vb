Option Explicit On
Option Infer Off

Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

Namespace My

    Module LagerfuchsApp
        ''' <summary>
        ''' NoInlining and NoOptimization keep Main as its own unoptimized frame, and STAThread
        ''' gives the thread the single-threaded apartment that Windows Forms needs.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
        <STAThread()>
        Public Sub Main(Optional p_CmdArgs As String() = Nothing)
            ' Only a SecurityException is caught here; it is taken to mean the program was started
            ' from a network drive, and any other exception propagates.
            Try
                ' With no arguments, Run still gets an array holding one empty string.
                If p_CmdArgs Is Nothing Then
                    Dim l_DefCmdArgs(0) As String

                    l_DefCmdArgs(0) = ""
                    p_CmdArgs = l_DefCmdArgs
                End If

                My.Application.Run(p_CmdArgs)
            Catch e As System.Security.SecurityException
                Dim l_Msg As String

                ' Placeholder {3} is vbNewLine, used twice between parts, so the three sentences
                ' are separated by blank lines.
                l_Msg = String.Format("{0}{3}{3}{1}{3}{3}{2}",
                                      "MITETOR-Lagerfuchs muss von der Festplatte des Computers gestartet werden!",
                                      "Der Start des Programmes kann nicht von einem Laufwerk im Netz erfolgen!",
                                      "Bitte installieren Sie die Software auf Ihrem lokalen Computer.", vbNewLine)
                MsgBox(l_Msg, MsgBoxStyle.Critical, "MITETOR-Lagerfuchs - Startfehler")

                ' Exit code 1 signals the failed start once the user has closed the dialog.
                Environment.Exit(1)
            End Try
        End Sub
    End Module

End Namespace
