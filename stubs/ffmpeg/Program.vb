' Stand-in for the Windows ffmpeg.exe: runs Debian's ffmpeg with the same arguments, stdin passed
' on and its exit code returned. Only what only Windows has is changed: the DirectShow input
' "-f dshow -i video=...:audio=..." becomes lavfi test sources read in real time (testsrc for the
' camera, sine for the microphone), and the backslashes of Windows paths become slashes.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Threading

Module Program

    Function Main(args As String()) As Integer
        Dim real As New List(Of String)
        Dim i As Integer = 0
        While i < args.Length
            If args(i) = "-f" AndAlso i + 3 < args.Length AndAlso args(i + 1) = "dshow" AndAlso args(i + 2) = "-i" Then
                Dim devices As String = args(i + 3)
                If devices.Contains("video=") Then real.AddRange({"-re", "-f", "lavfi", "-i", "testsrc=rate=30"})
                If devices.Contains("audio=") Then real.AddRange({"-re", "-f", "lavfi", "-i", "sine=frequency=440:sample_rate=44100"})
                i += 4
            Else
                real.Add(args(i).Replace("\", "/"))
                i += 1
            End If
        End While

        Dim info As New ProcessStartInfo("ffmpeg", String.Join(" ", real.ConvertAll(Function(a) """" & a.Replace("""", "\""") & """")))
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        Dim child As Process = Process.Start(info)
        Dim relay As New Thread(Sub()
                                    Try
                                        Dim line As String = Console.In.ReadLine()
                                        While line IsNot Nothing
                                            child.StandardInput.WriteLine(line)
                                            child.StandardInput.Flush()
                                            line = Console.In.ReadLine()
                                        End While
                                        child.StandardInput.Close()
                                    Catch ex As Exception
                                    End Try
                                End Sub)
        relay.IsBackground = True
        relay.Start()
        child.WaitForExit()
        Return child.ExitCode
    End Function

End Module
