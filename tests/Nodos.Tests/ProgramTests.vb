Imports System.Diagnostics
Imports System.IO

' End stops the whole process, so these tests start the built program as a child process and
' use xdotool, as a user's mouse and keyboard, on its windows. A window is found as soon as it is
' mapped, before it takes input, so each step is repeated, at most 20 times a second apart, until
' it shows its effect.
Public Class ProgramTests

    Private Shared Function Xdotool(args As String) As String
        Using p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return p.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    ' Repeats a step until a window whose title matches is shown; returns its id, or "".
    Private Shared Function Shows(title As String, userStep As Action) As String
        For i = 1 To 20
            userStep()
            Threading.Thread.Sleep(1000)
            Dim found = Xdotool("search --onlyvisible --name """ & title & """")
            If found <> "" Then Return found.Split(vbLf(0))(0)
        Next
        Return ""
    End Function

    ' Repeats a step until the program ends.
    Private Shared Function Ends(program As Process, userStep As Action) As Boolean
        For i = 1 To 20
            userStep()
            If program.WaitForExit(1000) Then Return True
        Next
        program.Kill()
        Return False
    End Function

    ' Clicks the centre of a control given in Form1's design coordinates, scaled to the window.
    Private Shared Sub Click(window As String, x As Integer, y As Integer)
        Dim size = Xdotool("getwindowgeometry --shell " & window).Split(vbLf(0))
        Dim width = CInt(size(3).Split("="c)(1)), height = CInt(size(4).Split("="c)(1))
        Xdotool("mousemove --window " & window & " " & (x * width \ 892) & " " & (y * height \ 510) & " click 1")
    End Sub

    <Fact>
    Sub StartOpensTheWindowAndEndClosesTheProgram()
        Using program = Process.Start(New ProcessStartInfo("mono", "Nodos.exe") With {.UseShellExecute = False})
            Dim window = Shows("usuarios a Nodos$", Sub() Return)
            Assert.NotEqual("", window)
            Assert.True(Ends(program, Sub() Click(window, 819, 106)))
            Assert.Equal(0, program.ExitCode)
        End Using
    End Sub

    <Fact>
    Sub CancelledFileDialogWarnsAndEndsTheProgram()
        Using program = Process.Start(New ProcessStartInfo("mono", "Nodos.exe") With {.UseShellExecute = False})
            Dim window = Shows("usuarios a Nodos$", Sub() Return)
            Assert.NotEqual("", Shows("^Open$", Sub() Click(window, 817, 59)))
            Assert.NotEqual("", Shows("^Carlos Ibarra say...$", Sub() Xdotool("key Escape")))
            Assert.False(program.HasExited)
            ' Mono may report 255 here, as its finalizer disposes the closed dialog while the
            ' process ends, so only the end is checked.
            Assert.True(Ends(program, Sub() Xdotool("key Return")))
        End Using
    End Sub

    ' A box that is not a number ends Assign, after the files have been read, with a stage message
    ' under Form1's usual caption: the sixth such window, after four count messages and the
    ' pattern InputBox. Each file dialog is answered once it has been open for a step.
    <Fact>
    Sub ABoxThatIsNotANumberWarnsAndEndsTheProgram()
        Dim files = {Path.GetFullPath("Data/red.inp"), Path.GetFullPath("Data/clientes.txt")}
        For Each box In {New Point(244, 62), New Point(244, 87)} ' Max Diameter, then Max distance
            Using program = Process.Start(New ProcessStartInfo("mono", "Nodos.exe") With {.UseShellExecute = False})
                Dim window = Shows("usuarios a Nodos$", Sub() Return)
                Assert.NotEqual("", Shows("^Open$",
                    Sub()
                        Click(window, box.X, box.Y)
                        Xdotool("type x")
                        Click(window, 817, 59)
                    End Sub))
                Dim opened = 0, waiting = "", said As New HashSet(Of String)
                Assert.True(Ends(program,
                    Sub()
                        Dim open = Xdotool("search --onlyvisible --name ^Open$")
                        Dim says = Xdotool("search --onlyvisible --name ""^Carlos Ibarra say...$""")
                        If open <> "" And open = waiting Then
                            Xdotool("type """ & files(opened) & """")
                            Xdotool("key Return")
                            opened = opened + 1
                            open = ""
                        ElseIf says <> "" Then
                            said.UnionWith(says.Split(vbLf(0)))
                            Xdotool("key Return")
                        End If
                        waiting = open
                    End Sub))
                Assert.Equal(2, opened)
                Assert.Equal(6, said.Count)
            End Using
        Next
    End Sub

End Class
