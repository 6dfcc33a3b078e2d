''' <summary>
''' Stand-in for POV-Ray for Windows (pvengine.exe), which can't be had here. Run with no
''' arguments, it registers itself for .pov files as the renderer's installer would. Run as the
''' form runs it, /EXIT /RENDER "scene" +wW +hH, it hands the scene on to Debian's povray, so
''' that the picture lands beside the scene as a PNG of the same name.
''' </summary>
Module PvEngine

    Function Main(ByVal astrArgs() As String) As Integer
        If astrArgs.Length = 0 Then
            Register()
            Return 0
        End If

        Dim strScene As String = ""
        Dim strOptions As String = ""

        For intIdx As Integer = 0 To astrArgs.Length - 1
            If astrArgs(intIdx).ToUpper = "/RENDER" AndAlso intIdx < astrArgs.Length - 1 Then
                strScene = System.IO.Path.GetFullPath(astrArgs(intIdx + 1))
            ElseIf astrArgs(intIdx).StartsWith("+") Then
                strOptions &= " " & astrArgs(intIdx)
            End If
        Next

        ' povray takes a path with spaces only inside literal double quotes within the option, so
        ' the quotes are escaped to reach it.
        Dim psiPovray As New ProcessStartInfo("povray", """+I\""" & strScene & "\""""" & strOptions & " -D")
        psiPovray.UseShellExecute = False
        psiPovray.WorkingDirectory = System.IO.Path.GetDirectoryName(strScene)

        Try
            Using prcPovray As Process = Process.Start(psiPovray)
                prcPovray.WaitForExit()
                Return prcPovray.ExitCode
            End Using
        Catch ex As System.ComponentModel.Win32Exception
            Console.Error.WriteLine("pvengine: povray is missing; install Debian's povray package.")
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' The default value of .pov names a file type, and that type's shell\Render\command holds
    ''' the command line that the form reads.
    ''' </summary>
    Private Sub Register()
        Dim strExe As String = System.Reflection.Assembly.GetExecutingAssembly().Location

        Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(".pov").SetValue("", "pvengine.pov")
        Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("pvengine.pov\shell\Render\command").SetValue("", _
            """" & strExe & """ /EXIT /RENDER ""%1""")
        Console.WriteLine("pvengine: registered " & strExe & " as the renderer of .pov files.")
    End Sub
End Module
