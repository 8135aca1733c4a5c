' Stand-in for Windows PowerShell's runspace API (System.Management.Automation), which
' can't be loaded here: a pipeline is handed to PowerShell 7, the pwsh program on the
' PATH, as one encoded command, and what it writes comes back as the pipeline's output.

''' <summary>An object that a pipeline wrote.</summary>
Public Class PSObject
    Public Property BaseObject As Object
End Class

Namespace Runspaces

    Public Class RunspaceFactory
        Public Shared Function CreateRunspace() As Runspace
            Return New Runspace()
        End Function
    End Class

    ''' <summary>Each pipeline runs in a pwsh process of its own.</summary>
    Public Class Runspace
        Implements IDisposable

        Public Sub Open()
        End Sub

        Public Function CreatePipeline() As Pipeline
            Return New Pipeline()
        End Function

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The pipeline's commands, in order: a script block or a command's name each.</summary>
    Public Class CommandCollection
        Inherits List(Of String)

        Public Sub AddScript(ByVal scriptText As String)
            Add("& {" & vbLf & scriptText & vbLf & "}")
        End Sub
    End Class

    Public Class Pipeline
        Public ReadOnly Property Commands As New CommandCollection()

        ''' <summary>Runs the commands piped into each other; throws with PowerShell's message when the script fails.</summary>
        Public Function Invoke() As Collection(Of PSObject)
            Dim script As String = "try { " & String.Join(" | ", Commands) & " } catch { [Console]::Error.WriteLine($_.Exception.Message); exit 1 }"
            Dim info As New ProcessStartInfo("pwsh", "-NoProfile -NonInteractive -EncodedCommand " & Convert.ToBase64String(Encoding.Unicode.GetBytes(script)))
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            info.RedirectStandardError = True
            info.StandardOutputEncoding = Encoding.UTF8
            info.StandardErrorEncoding = Encoding.UTF8
            info.EnvironmentVariables("NO_COLOR") = "1"

            Using pwsh As Process = Process.Start(info)
                Dim errors = pwsh.StandardError.ReadToEndAsync()
                Dim output As String = pwsh.StandardOutput.ReadToEnd()
                pwsh.WaitForExit()
                If pwsh.ExitCode <> 0 Then
                    Dim message As String = errors.Result.Trim()
                    Throw New Exception(If(message = "", "PowerShell exited with code " & pwsh.ExitCode & ".", message))
                End If

                Dim results As New Collection(Of PSObject)
                If output <> "" Then results.Add(New PSObject With {.BaseObject = output})
                Return results
            End Using
        End Function
    End Class

End Namespace
