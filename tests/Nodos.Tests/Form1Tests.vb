Imports System.IO
Imports System.Linq
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test drives Form1 as a user would. A Windows Forms Timer answers the dialogs that Form1
' opens: the file dialogs get the test's files, the InputBox gets the pattern and every MsgBox is
' recorded as "caption|text" and closed.
Public Class Form1Tests
    Implements IDisposable

    ' Lets Mono take the closed forms' windows off the display before the next test.
    Public Sub Dispose() Implements IDisposable.Dispose
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Searches the form and all nested containers for the named control; it throws if no control
    ''' has that name, and the cast fails if the control is of another type.
    ''' </summary>
    Private Shared Function Control(Of T As Control)(f As Form, name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' The timer ticks on the UI thread, so it keeps firing while Form1 sits inside a modal
    ''' dialog's message loop. Disposing it through Using stops the answers once the user step
    ''' returns.
    ''' </summary>
    Private Shared Function Answering(f As Form, files As Queue(Of String), shown As List(Of String)) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                ' ToList takes a snapshot of the open forms first, because clicking a dialog's
                ' button closes it and changes Application.OpenForms during the loop.
                For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot f).ToList()
                    Select Case o.GetType().Name
                        Case "DialogForm"
                            ' Each file dialog takes the next queued path, so the queue must hold
                            ' one path per dialog, in the order Form1 opens them. Dequeue throws
                            ' if the queue is empty or Nothing.
                            o.Controls.OfType(Of ComboBox)().First(Function(c) c.Text.StartsWith("*.")).Text = files.Dequeue()
                        Case "MessageBoxForm"
                            ' The message text is read from a private field by reflection, because
                            ' the form's Text holds only the caption.
                            shown.Add(o.Text & "|" & o.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o))
                        Case Else
                            ' Any other form is treated as the InputBox, and "PATX" is the pattern
                            ' that shows up on J2's expected line.
                            o.Controls.OfType(Of TextBox)().First().Text = "PATX"
                    End Select
                    o.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK" Or b.Text = "Open").PerformClick()
                Next
            End Sub
        t.Start()
        Return t
    End Function

    ' Runs Assign on the test network and customers; returns the [DEMANDS] lines after the header.
    Private Shared Function Assign(f As Form, shown As List(Of String)) As String()
        f.Show()
        ' The network file is queued first and the customers file second, matching the order of
        ' Form1's dialogs.
        Dim files As New Queue(Of String)({Path.GetFullPath("Data/red.inp"), Path.GetFullPath("Data/clientes.txt")})
        Using Answering(f, files, shown)
            ' PerformClick returns only when Assign's handler has finished, so every dialog has
            ' already been answered by then.
            Control(Of Button)(f, "Asignar").PerformClick()
        End Using
        ' Splitting on both CR and LF while dropping empty entries turns CRLF endings into single
        ' lines with no blanks between them.
        Dim lines = Control(Of TextBox)(f, "TextBox3").Text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({"[DEMANDS] ", ";Junction" & vbTab & "Demand" & vbTab & "Pattern" & vbTab & "Category"}, lines.Take(2))
        Return lines.Skip(2).ToArray()
    End Function

    <Fact>
    Sub AssignGivesEachCustomerTheNearestEligibleJunction()
        Dim shown As New List(Of String)
        Using f As New Nodos.Form1()
            Control(Of TextBox)(f, "TxtHorasDia").Text = "12"
            Dim lines = Assign(f, shown)
            ' J4 and J6 end a 300 mm pipe, J5 and J7 end a pump; the 254 mm pipe J2-J3 blocks neither.
            Assert.Equal({
                "J1	0.02000	PAT1	; ",
                "J1	0.02000	PAT1	; ",
                "J2	0.50000	PATX	; ",
                "J3	0.20000	PAT3	; ",
                "J3	0.02000	PAT3	; ",
                "J3	0.02000	PAT3	; ",
                "J3	0.02000	PAT3	; "}, lines)
        End Using
        ' Each count message ends with the file's name followed by how many items were read: seven
        ' junctions, three pipes and one pump from the network, and eight customer records.
        Assert.Contains(shown, Function(s) s.EndsWith("red.inp were identified 7 Junctions"))
        Assert.Contains(shown, Function(s) s.EndsWith("red.inp were identified 3 pipes"))
        Assert.Contains(shown, Function(s) s.EndsWith("red.inp were identified 1 pumps"))
        Assert.Contains(shown, Function(s) s.EndsWith("clientes.txt were identified 8 data"))
    End Sub

    <Fact>
    Sub MaxDiameterZeroLiftsTheLimitWithAWarningInSpanish()
        Dim shown As New List(Of String)
        Using f As New Nodos.Form1()
            Control(Of RadioButton)(f, "Generalespanol").Checked = True
            Control(Of TextBox)(f, "DiamMax").Text = "0"
            Dim lines = Assign(f, shown)
            ' With the limit lifted, J4 and J6 can receive customers even though they end the 300
            ' mm pipe.
            Assert.Contains(lines, Function(l) l.StartsWith("J4" & vbTab))
            Assert.Contains(lines, Function(l) l.StartsWith("J6" & vbTab))
        End Using
        Assert.Contains("Diámetro máximo|Se utilizará cualquier diámetro de tuberia para la asignación", shown)
        Assert.Contains(shown, Function(s) s.EndsWith("red.inp se identificaron 7 nodos"))
    End Sub

    <Fact>
    Sub LanguageRelabelsTheWindow()
        Using f As New Nodos.Form1()
            f.Show()
            Dim labels = Function() {"Asignar", "Final", "Label1"}.Select(Function(n) f.Controls.Find(n, True)(0).Text)
            Assert.Equal({"Assign", "End", "Max Diameter"}, labels())
            Control(Of RadioButton)(f, "Generalespanol").PerformClick()
            Assert.Equal({"Asignar", "Salir", "Diametro máximo"}, labels())
            Control(Of RadioButton)(f, "Generalingles").PerformClick()
            Assert.Equal({"Assign", "End", "Max Diameter"}, labels())
        End Using
    End Sub

    <Fact>
    Sub AboutShowsTheCreditsInTheChosenLanguage()
        Dim shown As New List(Of String)
        Using f As New Nodos.Form1()
            f.Show()
            Dim about = f.MainMenuStrip.Items(0)
            ' The queue is Nothing because only message boxes are expected here; an open file
            ' dialog would throw at Dequeue.
            Using Answering(f, Nothing, shown)
                about.PerformClick()
                Control(Of RadioButton)(f, "Generalespanol").Checked = True
                about.PerformClick()
            End Using
        End Using
        ' There must be exactly two messages, one per click, and the language switch between the
        ' clicks changes the second.
        Assert.Equal(2, shown.Count)
        Assert.Contains("|algorithm developed by" & vbLf & vbCr & "M.I. Carlos Ibarra Mendoza", shown(0))
        Assert.Contains("|Algoritmo desarrollado por" & vbLf & vbCr & "M. en I. Carlos Ibarra Mendoza", shown(1))
    End Sub

    <Fact>
    Sub LoadAndResizeKeepTheTextBoxFillingTheWindow()
        Using f As New Nodos.Form1()
            f.Show()
            Dim box = Control(Of TextBox)(f, "TextBox3")
            ' The box keeps its top-left corner at (12, 143) and is sized from the form, 48
            ' narrower and 200 shorter. For a 1000×700 window that gives 952×500.
            Assert.Equal(New Rectangle(12, 143, f.Width - 48, f.Height - 200), box.Bounds)
            f.Size = New Size(1000, 700)
            Assert.Equal(New Rectangle(12, 143, 952, 500), box.Bounds)
        End Using
    End Sub

End Class
