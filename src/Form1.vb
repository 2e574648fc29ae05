''' <summary>
''' Reads a water network from a tab-separated .inp file with [JUNCTIONS], [COORDINATES], [PIPES]
''' and [PUMPS] sections, and a tab-separated client list, then attaches each client to its nearest
''' eligible junction and writes a [DEMANDS] block into TextBox3. The Asignar handler does all of
''' this in one run. It rereads the .inp file once per section, first counting fields and then
''' filling arrays. It blocks junctions that touch a pipe wider than DiamMax or any pump. For each
''' client it picks the closest open junction within LongMax, then turns two client fields into a
''' flow over TxtHorasDia hours, sorts by junction and prints. AbrirArchivo supplies both file
''' paths, the language options relabel the form, and the load and resize handlers keep TextBox3
''' sized to the form.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Handles Asignar despite its name. Each section is read in two passes: one counts fields to
    ''' size an array, and the next fills it. Any failure in a stage shows that stage's message, or
    ''' a bare digit from "1" to "7", and End then stops the whole program, so there is never a
    ''' partial result.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Asignar.Click
        ' Slots 0 to 32. Slots 0, 1, 2, 9, 10, 12, 13, 14, 18 and 19 hold the section tags and
        ' header words used to locate data, and they are set whatever the language.
        Dim idioma(32) As String

        idioma(0) = "[JUNCTIONS]"
        ' Slots 1, 10, 13 and 18 are the last column words of each section's header line; capture
        ' starts with the field after them.
        idioma(1) = "Pattern"
        idioma(2) = "[RESERVOIRS]"
        idioma(9) = "[COORDINATES]"
        idioma(10) = "Y-Coord"
        idioma(12) = "[PIPES]"
        idioma(13) = "Status"
        idioma(14) = "[PUMPS]"
        idioma(18) = "Parameters"
        idioma(19) = "[VALVES]"

        Dim encabezado As String

        ' Column header placed above the generated demand rows, tab-separated and ended with CR
        ' LF.
        encabezado = ";Junction" & Chr(9) & "Demand" & Chr(9) & "Pattern" & Chr(9) & "Category" & Chr(13) & Chr(10)

        ' Message text and the dialog title in slot 3 follow the checked language option; with
        ' neither option checked, those slots stay Nothing.
        If Generalingles.Checked Then
            idioma(3) = "Carlos Ibarra say..."
            idioma(4) = "Something went wrong during the junctions countdown, the program will close"
            idioma(5) = "In the file"
            idioma(6) = "were identified"
            idioma(7) = "Junctions"
            idioma(8) = "Something in the numbering of the junctions went wrong, the program will close"
            idioma(11) = "Something in the assignment of coordinates to the junctions went wrong, the program will close"
            idioma(15) = "Something in the pipe count went wrong, the program will close"
            idioma(16) = "pipes"
            idioma(17) = "Something in the pipe data reading went wrong, the program will close"
            idioma(20) = "Something in the pumps count went wrong, the program will close"
            idioma(21) = "Something in the pumps data allocation went wrong, the program will close"
            idioma(22) = "Something in the client count went wrong, the program will close"
            idioma(23) = "data"
            idioma(24) = "Something in the data load of the clients went wrong, the program will close"
            idioma(25) = "Do you want to assign a pattern for clients who do not have it assigned?"
            idioma(26) = "Any pipe diameter will be used for the assignment"
            idioma(27) = "Max Diameter"
            idioma(28) = "clients were assigned"
            idioma(29) = "to"
            idioma(30) = "pumps"
            idioma(31) = "something in the assignment went wrong, check your files"
        ElseIf Generalespanol.Checked Then
            idioma(3) = "Carlos Ibarra dice..."
            idioma(4) = "Algo salió mal durante el conteno de nodos, el programa cerrará"
            idioma(5) = "En el archivo"
            idioma(6) = "se identificaron"
            idioma(7) = "nodos"
            idioma(8) = "Algo en la numeración de los nodos salio mal, el programa cerrará"
            idioma(11) = "Algo en la asignación de coordenadas a los nodos salió mal, el programa cerrará"
            idioma(15) = "Algo en el conteo de tuberias salió mal, el programa cerrará"
            idioma(16) = "tubos"
            idioma(17) = "Algo en la lectura de los datos de tubería salió mal, el programa cerrará"
            idioma(20) = "Algo en el conteo de bombas salió mal, el programa cerrará"
            idioma(21) = "Algo en la asignación de datos de bombas salió mal, el programa cerrará"
            idioma(22) = "Algo en el conteo de usuarios salió mal, el programa cerrará"
            idioma(23) = "datos"
            idioma(24) = "Algo en la carga de datos de los usuarios salió mal, el programa cerrará"
            idioma(25) = "¿Desea asignar un patron de variación horaria para los usuarios que no lo tengan asignado?"
            idioma(26) = "Se utilizará cualquier diámetro de tuberia para la asignación"
            idioma(27) = "Diámetro máximo"
            idioma(28) = "Se asginaron"
            idioma(29) = "Usuarios a"
            idioma(30) = "Bombas"
            idioma(31) = "algo en la asignación salió mal, revisa tus archivos"

        End If

        'Seccion de parametros
        Dim DiamMaximo As Double

        ' Locks the parameter boxes, the language group and the button itself; DiamMax, LongMax
        ' and TxtHorasDia are read later from these same boxes.
        DiamMax.Enabled = False
        LongMax.Enabled = False
        TxtHorasDia.Enabled = False
        GroupBox2.Enabled = False
        Asignar.Enabled = False

        'Renombrar nodos
        Dim ArchivoOr As String

        ' Returns Nothing if the dialog is cancelled.
        ArchivoOr = AbrirArchivo("*.inp")

        'Variables
        Dim inicio As Boolean, inicio2 As Boolean
        ' p is the target row and j the target column while an array is filled; both are reset
        ' before each pass.
        Dim cont As Integer, p As Integer
        Dim j As Integer, h As Integer, coma As Boolean

        'Variables de Names
        '*************************************************
        inicio = False
        inicio2 = False

        cont = 0

        ' coma marks that a ";" field was just seen: the empty fields that follow are ignored
        ' until a non-empty one clears the flag, so blank padding after a row's closing ";" is
        ' neither counted nor stored.
        coma = False

        Dim Nodos(,) As Object

        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ArchivoOr)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            If coma = True And currentField <> "" Then
                                coma = False
                            End If

                            ' Counting begins only after the header's "Pattern" field has set
                            ' inicio2. This test runs before that flag is set, so the header word
                            ' itself is not counted. Blank pattern fields and each closing ";" do
                            ' count.
                            If inicio2 = True And coma = False Then
                                cont = cont + 1
                            End If

                            ' inicio only arms the header search, so a "Pattern" field outside
                            ' [JUNCTIONS] starts nothing.
                            If currentField = "[JUNCTIONS]" Then
                                inicio = True
                            End If

                            If currentField = idioma(1) And inicio = True Then
                                inicio2 = True
                            End If

                            ' The count test runs before this one, so the "[RESERVOIRS]" field
                            ' itself is counted once. Every field up to that tag is counted, so
                            ' [JUNCTIONS] must be followed by [RESERVOIRS].
                            If currentField = "[RESERVOIRS]" Then
                                inicio2 = False
                                inicio = False
                            End If

                            If currentField = ";" Then
                                coma = True
                            End If

                        Next

                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        ' A malformed line is reported and skipped; reading goes on with the next
                        ' line, and the flags and counter keep their state.
                        MsgBox("Linea " & ex.Message & "Linea no valida, se saltará")
                    End Try

                End While

            End Using

        Catch ex As Exception
            ' Any other error during the count, such as a file that can't be opened, shows the
            ' count message, and End stops the program at once.
            MsgBox(idioma(4), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        ' Each junction row is taken as five fields: ID, elevation, demand, pattern and ";".
        ' Example: 3 junctions give 15 fields plus the stop tag, 16, and (16 - 1) / 5 = 3. The
        ' Double result is rounded to the nearest Integer on assignment, so one or two extra
        ' fields still give 3.
        cont = (cont - 1) / 5

        MsgBox(idioma(5) & " " & ArchivoOr & " " & idioma(6) & " " & cont.ToString & " " & idioma(7), MsgBoxStyle.OkOnly, idioma(3))
        ' Bounds are inclusive: rows 0 to cont and columns 0 to 8. Only rows 0 to cont - 1 get
        ' filled. Columns 0 to 4 take the junction fields in this pass and columns 5 to 7 take the
        ' coordinates in the next.
        ReDim Nodos(cont, 8)

        inicio = False
        inicio2 = False
        j = 0
        p = 0
        coma = False

        Try

            ' Second pass over the same file with the flags reset, this time storing fields
            ' instead of counting them.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ArchivoOr)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            If coma = True And currentField <> "" Then
                                coma = False
                            End If

                            ' Fields fill a row from left to right; after the fifth, the row
                            ' advances and the column wraps to 0. Rows stay aligned only if every
                            ' junction row has exactly five fields once ";" padding is dropped.
                            If inicio2 = True And coma = False Then
                                Nodos(p, j) = currentField
                                j = j + 1
                                If j = 5 Then
                                    p = p + 1
                                    j = 0
                                End If
                            End If

                            If currentField = "[JUNCTIONS]" Then
                                inicio = True
                            End If

                            If currentField = idioma(1) And inicio = True Then
                                inicio2 = True
                            End If

                            ' Capture stops once cont rows are filled rather than at a tag, which
                            ' keeps p inside the array bounds.
                            If p >= cont Then
                                inicio2 = False
                                inicio = False
                            End If

                            If currentField = ";" Then
                                coma = True
                            End If

                        Next

                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using

        Catch ex As Exception
            MsgBox(idioma(8), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        'seccion de coordenadas

        inicio = False
        inicio2 = False
        ' Coordinates go into columns 5 to 7 of the same rows. Rows are matched by position, not
        ' by ID: the p-th coordinate line lands on the p-th junction, so [COORDINATES] must list
        ' the junctions first and in [JUNCTIONS] order.
        j = 5
        p = 0

        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ArchivoOr)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            ' There is no ";" handling here: every field after the "Y-Coord"
                            ' header word is stored, three per row (ID, X, Y).
                            If inicio2 = True Then
                                Nodos(p, j) = currentField
                                j = j + 1
                                If j = 8 Then
                                    p = p + 1
                                    j = 5
                                End If
                            End If

                            If currentField = "[COORDINATES]" Then
                                inicio = True
                            End If

                            If currentField = idioma(10) And inicio = True Then
                                inicio2 = True
                            End If

                            ' Only the first cont coordinate lines are read; any later coordinate
                            ' lines are ignored.
                            If p >= cont Then
                                inicio2 = False
                                inicio = False
                            End If

                        Next


                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using

        Catch ex As Exception
            MsgBox(idioma(11), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        Dim Names(,) As Object
        ' Names row layout: 0 ID, 1 X, 2 Y, 3 elevation, 4 pattern, 5 block flag (0 open, 1
        ' blocked). It has as many rows as Nodos, so a row index matches between them. Column 6 is
        ' never written.
        ReDim Names(cont, 6)

        For p = 0 To Names.GetUpperBound(0)
            Names(p, 0) = Nodos(p, 0)
            Names(p, 1) = Nodos(p, 6)
            Names(p, 2) = Nodos(p, 7)
            Names(p, 3) = Nodos(p, 1)
            Names(p, 4) = Nodos(p, 3)
            ' Every junction starts open; the pipe and pump passes below may set the flag to 1.
            Names(p, 5) = 0
        Next

        'Contador de diametros
        '********************************************************************
        Dim n As Integer
        inicio = False
        inicio2 = False
        n = 0
        coma = False

        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ArchivoOr)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            If coma = True And currentField <> "" Then
                                coma = False
                            End If

                            ' Same counting scheme as for junctions. It starts after the "Status"
                            ' header word in [PIPES] and ends at the "[PUMPS]" tag, which is
                            ' itself counted once, so [PUMPS] must follow [PIPES].
                            If inicio2 = True And coma = False Then
                                n = n + 1
                            End If

                            If currentField = "[PIPES]" Then
                                inicio = True
                            End If

                            If currentField = idioma(13) And inicio = True Then
                                inicio2 = True
                            End If

                            If currentField = "[PUMPS]" Then
                                inicio2 = False
                                inicio = False
                            End If

                            If currentField = ";" Then
                                coma = True
                            End If

                        Next

                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using

        Catch ex As Exception
            MsgBox(idioma(15), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        ' Pipe rows are taken as nine fields: ID, start node, end node, length, diameter,
        ' roughness, minor loss, status and ";". Example: 4 pipes give 36 fields plus the tag, 37,
        ' and (37 - 1) / 9 = 4.
        n = (n - 1) / 9

        MsgBox(idioma(5) & " " & ArchivoOr & " " & idioma(6) & " " & n.ToString & " " & idioma(16), MsgBoxStyle.OkOnly, idioma(3))

        'Proceso de pipes
        '*******************************************************************

        Dim Pipes(,) As Object
        ' Columns 0 to 8 receive the nine pipe fields; row n and column 9 stay empty.
        ReDim Pipes(n, 9)

        'Seccion para acomodar pipes
        '***********************************************************************
        inicio = False
        inicio2 = False
        j = 0
        p = 0
        coma = False

        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ArchivoOr)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            If coma = True And currentField <> "" Then
                                coma = False
                            End If

                            ' Nine fields make one pipe row, and capture ends once n rows are
                            ' filled.
                            If inicio2 = True And coma = False Then
                                Pipes(p, j) = currentField
                                j = j + 1
                                If j = 9 Then
                                    p = p + 1
                                    j = 0
                                End If

                            End If

                            If currentField = "[PIPES]" Then
                                inicio = True
                            End If

                            If currentField = idioma(13) And inicio = True Then
                                inicio2 = True
                            End If

                            If p >= n Then
                                inicio2 = False
                                inicio = False
                            End If

                            If currentField = ";" Then
                                coma = True
                            End If

                        Next


                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using

        Catch ex As Exception
            MsgBox(idioma(17), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        Dim Tuberias(,) As Object
        ' Tuberias layout in .inp field order: 0 ID, 1 diameter, 2 start node, 3 roughness, 4
        ' length, 5 end node. Only columns 0, 1, 2 and 5 are read later.
        ReDim Tuberias(n, 6)

        '        1 Name 
        '        4 diam
        '        2 long
        'acomodar en orden
        '        5 vel
        '        3 nodo 1
        '        6 perdidas
        '        7 nodo 2

        For j = 0 To Tuberias.GetUpperBound(0)
            Tuberias(j, 0) = Pipes(j, 0)
            Tuberias(j, 1) = Pipes(j, 4)
            Tuberias(j, 2) = Pipes(j, 1)
            Tuberias(j, 3) = Pipes(j, 5)
            Tuberias(j, 4) = Pipes(j, 3)
            Tuberias(j, 5) = Pipes(j, 2)
        Next

        'Contar las bombas
        '********************************************************************

        Dim m As Integer

        inicio = False
        inicio2 = False
        m = 0
        coma = False

        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ArchivoOr)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            If coma = True And currentField <> "" Then
                                coma = False
                            End If

                            ' Pump counting starts after the "Parameters" header word in [PUMPS]
                            ' and stops at "[VALVES]", which is counted once, so [VALVES] must
                            ' follow.
                            If inicio2 = True And coma = False Then
                                m = m + 1
                            End If


                            If currentField = "[PUMPS]" Then
                                inicio = True
                            End If

                            If currentField = idioma(18) And inicio = True Then
                                inicio2 = True
                            End If


                            If currentField = "[VALVES]" Then
                                inicio2 = False
                                inicio = False
                            End If


                            If currentField = ";" Then
                                coma = True
                            End If

                        Next


                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using

        Catch ex As Exception
            MsgBox(idioma(20), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        ' Pump rows are taken as five fields: ID, start node, end node, parameters and ";".
        ' Example: 2 pumps give 10 fields plus the tag, 11, and (11 - 1) / 5 = 2. With no pump
        ' rows the result is 0, leaving a single empty row.
        m = (m - 1) / 5

        MsgBox(idioma(5) & " " & ArchivoOr & " " & idioma(6) & " " & m.ToString & " " & idioma(30), MsgBoxStyle.OkOnly, idioma(3))

        Dim Bombas(,) As Object
        ReDim Bombas(m, 5)

        'llenar bombas

        inicio = False
        inicio2 = False
        j = 0
        p = 0
        coma = False

        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ArchivoOr)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            If coma = True And currentField <> "" Then
                                coma = False
                            End If

                            If inicio2 = True And coma = False Then
                                ' Same fill scheme as for junctions, five fields per pump row,
                                ' ending once m rows are filled.
                                Bombas(p, j) = currentField
                                j = j + 1
                                If j = 5 Then
                                    p = p + 1
                                    j = 0
                                End If
                            End If

                            If currentField = "[PUMPS]" Then
                                inicio = True
                            End If

                            If currentField = idioma(18) And inicio = True Then
                                inicio2 = True
                            End If

                            If p >= m Then
                                inicio2 = False
                                inicio = False
                            End If

                            If currentField = ";" Then
                                coma = True
                            End If

                        Next

                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using

        Catch ex As Exception
            MsgBox(idioma(21), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        Dim bmb(,) As Object
        '        1 Name
        '        2 vel
        '        3 nodo 1
        '        4 perdidas
        '        5 nodo 2
        '        6 headlosses
        '        7 pattern
        '        8 setting

        ReDim bmb(m, 8)

        ' bmb layout: 0 ID, 2 start node, 7 end node. The other columns hold "0", and only columns
        ' 2 and 7 are read later to block junctions.
        For j = 0 To bmb.GetUpperBound(0)
            bmb(j, 0) = Bombas(j, 0)
            bmb(j, 1) = "0"
            bmb(j, 2) = Bombas(j, 1)
            bmb(j, 3) = "0"
            bmb(j, 4) = "0"
            bmb(j, 5) = "0"
            bmb(j, 6) = "0"
            bmb(j, 7) = Bombas(j, 2)
        Next

        'Lectura de clientes a asignar

        FileClose()

        Dim Abierto As String

        ' Second dialog picks the tab-separated client list; a cancelled dialog returns Nothing
        ' here too.
        Abierto = AbrirArchivo("*.txt")

        'Contador de usuarios *************************************************'
        inicio = False
        Dim NS As Integer
        NS = 0

        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Abierto)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            ' Every field after the first field equal to "y" is counted, up to the
                            ' end of the file; there is no stop tag and no ";" handling.
                            If inicio Then
                                NS = NS + 1
                            End If

                            If currentField = "y" Then
                                inicio = True
                            End If

                        Next

                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using

        Catch ex As Exception
            MsgBox(idioma(22), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        ' Client rows are taken as five fields. Example: 4 clients give 20 fields, and (20 - 1) /
        ' 5 = 3.8, which rounds to 4 on assignment. One trailing extra field, 21 in all, also
        ' gives 4.
        NS = (NS - 1) / 5
        'Leer usuarios

        MsgBox(idioma(5) & " " & Abierto & " " & idioma(6) & " " & NS.ToString & " " & idioma(23), MsgBoxStyle.OkOnly, idioma(3))

        Dim Clientes(,) As Object
        ReDim Clientes(NS, 5)

        'Leer usuarios

        ProgressBar1.Value = 0
        ' The bar advances once per client in the distance loop and once per outer pass of the
        ' sort. Both loops run NS + 1 times, hence NS * 2 + 2. Example: NS = 4 gives 5 + 5 = 10.
        ProgressBar1.Maximum = NS * 2 + 2

        h = 0

        inicio = False
        j = 0
        p = 0

        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Abierto)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                ' ciclo While para recorrer el txt.
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        'Loop through each field in the line
                        For Each currentField In currentRow

                            If inicio Then
                                ' Five fields per client row. Capture ends when NS rows are
                                ' filled, so row NS stays empty.
                                Clientes(p, j) = currentField
                                j = j + 1
                                If j = 5 Then
                                    p = p + 1
                                    j = 0
                                End If
                            End If

                            If currentField = "y" Then
                                inicio = True
                            End If

                            If p >= NS Then
                                inicio = False
                            End If

                        Next

                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using

        Catch ex As Exception
            MsgBox(idioma(24), MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        ' NewClient layout: 0 and 1 both hold the first client field, and 2 to 5 hold the other
        ' four, with 4 and 5 used as X and Y. Then 6 is the assigned junction ID, 7 the flow, 8
        ' the pattern and 9 the junction's row in Names; column 10 is never written.
        Dim NewClient(,) As Object
        '        1 descripcion
        '        2 Demanda
        '        3 Nombre
        '        4 Patron
        '        5 lat
        '        6 long

        ReDim NewClient(NS, 10)

        ' Pattern given to junctions that have none. The box offers "CVDH" as default, and a
        ' cancelled box returns an empty string, which leaves those patterns blank.
        Dim Patron As String
        'Crear =nuevo clientes y patrones default'
        Patron = InputBox(idioma(25), idioma(3), "CVDH")

        For j = 0 To NewClient.GetUpperBound(0)
            NewClient(j, 0) = Clientes(j, 0)
            NewClient(j, 1) = Clientes(j, 0)
            NewClient(j, 2) = Clientes(j, 1)
            NewClient(j, 3) = Clientes(j, 2)
            NewClient(j, 4) = Clientes(j, 3)
            NewClient(j, 5) = Clientes(j, 4)
            ' These defaults mark a client as unassigned. The distance loop overwrites columns 6,
            ' 8 and 9 only on a hit, and the output skips rows still holding "No asignado".
            NewClient(j, 6) = "No asignado"
            NewClient(j, 7) = 0
            NewClient(j, 8) = "No asignado"
            NewClient(j, 9) = 0
        Next

        FileClose(1)

        ' Zero or negative means no diameter limit. It becomes 10000, so only pipes above 10000
        ' block a junction. A box that is empty or not a number shows "1" and closes the program.
        Try
            DiamMaximo = DiamMax.Text
        Catch ex As Exception
            MsgBox("1", MsgBoxStyle.OkOnly, idioma(3))
            End
        End Try


        If DiamMaximo <= 0 Then
            MsgBox(idioma(26), MsgBoxStyle.OkOnly, idioma(27))
            DiamMaximo = 10000
        End If

        'PRIMERA PROCESO DE BLOQUEO POR TUBERIA INCOMPATIBLRE

        Try
            ' A junction touching a pipe wider than the limit is flagged and never receives
            ' clients. Both end checks use >, so a pipe exactly at the limit flags neither end.
            ' The stored values are strings compared with a Double; a non-numeric diameter raises
            ' an exception, shows "1" and closes the program.
            For j = 0 To Nodos.GetUpperBound(0)
                For p = 0 To Tuberias.GetUpperBound(0)
                    If Tuberias(p, 1) > DiamMaximo Then
                        If Names(j, 0) = Tuberias(p, 2) Then
                            Names(j, 5) = 1
                        End If
                    End If
                Next
            Next

            ' Same check against each pipe's end node in column 5; the loop above covered the
            ' start node in column 2.
            For j = 0 To Names.GetUpperBound(0)
                For p = 0 To Tuberias.GetUpperBound(0)
                    If Tuberias(p, 1) > DiamMaximo Then
                        If Names(j, 0) = Tuberias(p, 5) Then
                            Names(j, 5) = 1
                        End If
                    End If
                Next
            Next


        Catch ex As Exception
            MsgBox("1", MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        'Resaltadps en el caso de interseccion'
        'Segundo proceso de bloqueo por tuberia incompatible

        'Origen de la tuberia
        Try
            ' Junctions at either end of any pump are blocked whatever the diameter limit, so
            ' clients never land on a pump's nodes.
            For j = 0 To Names.GetUpperBound(0)
                For p = 0 To bmb.GetUpperBound(0)
                    If Names(j, 0) = bmb(p, 2) Then
                        Names(j, 5) = 1
                    End If
                Next
            Next

            'Destino de la tuberia

            For j = 0 To Names.GetUpperBound(0)
                For p = 0 To bmb.GetUpperBound(0)
                    If Names(j, 0) = bmb(p, 7) Then
                        Names(j, 5) = 1
                    End If
                Next
            Next

            'pattern

            For j = 0 To Names.GetUpperBound(0)
                ' A junction with a blank pattern gets the one chosen in the input box.
                If Names(j, 4) = "" Then
                    Names(j, 4) = Patron
                End If
            Next

        Catch ex As Exception
            MsgBox("2", MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        'Asignar valor a clientes
        Dim j2 As Integer
        Dim BloquesAs As Integer

        BloquesAs = 0

        ' BloquesAs counts the junction rows still open after both blocking passes; it is reported
        ' at the end as the number of candidate junctions.
        For j = 0 To Names.GetUpperBound(0)
            If Names(j, 5) = 0 Then
                BloquesAs = BloquesAs + 1
            End If
        Next

        'calculo de distancias

        Dim DistanciaMaxima As Double
        Dim DistanciaX As Double, DistanciaY As Double, Distancia As Double

        For j2 = 0 To NewClient.GetUpperBound(0)

            ' The limit is reset for each client and then shrinks to each closer hit, so the loop
            ' ends on the nearest eligible junction within LongMax. The comparison is strict, so
            ' on a tie the lower index wins. A client with nothing strictly closer than LongMax
            ' keeps "No asignado" and index 0. A box that is empty or not a number shows "3" and
            ' closes the program.
            Try
                DistanciaMaxima = LongMax.Text
            Catch ex As Exception
                MsgBox("3", MsgBoxStyle.OkOnly, idioma(3))
                End
            End Try

            For j = 0 To Names.GetUpperBound(0)
                If Names(j, 5) = 0 Then
                    ' Straight-line distance in the units of the coordinates, using client X and Y
                    ' from columns 4 and 5. Example: a client at (30, 40) and a junction at (0, 0)
                    ' give (900 + 1600) ^ 0.5 = 50.
                    DistanciaX = NewClient(j2, 4) - Names(j, 1)
                    DistanciaY = NewClient(j2, 5) - Names(j, 2)
                    Distancia = ((DistanciaX ^ 2) + (DistanciaY ^ 2)) ^ 0.5

                    If Distancia < DistanciaMaxima Then
                        NewClient(j2, 6) = Names(j, 0)
                        'patron
                        NewClient(j2, 8) = Names(j, 4)
                        ' guardamos el indice de la direccion que baja al nodo
                        NewClient(j2, 9) = j

                        DistanciaMaxima = Distancia
                    End If
                End If
            Next

            'contador
            h = h + 1
            ' Advances the bar once per client.
            ProgressBar1.Value = h
        Next

        Try

            For j = 0 To NewClient.GetUpperBound(0)
                ' Flow is the product of the client's second and third fields (columns 2 and 3)
                ' divided by the service hours in seconds, rounded to five decimals as text.
                ' Example: 2 and 1200 over 24 hours give 2400 / 86400 = 0.02778. A non-numeric
                ' hours box shows "4" and ends the program.
                NewClient(j, 7) = FormatNumber(((NewClient(j, 2) * NewClient(j, 3)) / (TxtHorasDia.Text * 60 * 60)), 5)
            Next
        Catch ex As Exception
            MsgBox("4", MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try


        'DR

        Dim mQ(,) As Object

        ' mQ keeps only what the output needs: 0 junction ID, 1 flow, 2 pattern, and 3 the
        ' junction's row in Names, used as the sort key.
        ReDim mQ(NS, 4)

        Dim ClientesAsignados As Integer

        ClientesAsignados = 0


        Try

            ' Counts the clients that were given a junction.
            For j = 0 To NewClient.GetUpperBound(0)
                mQ(j, 0) = NewClient(j, 6)
                mQ(j, 1) = NewClient(j, 7)
                mQ(j, 2) = NewClient(j, 8)
                mQ(j, 3) = NewClient(j, 9)
                If NewClient(j, 6) <> "No asignado" Then
                    ClientesAsignados = ClientesAsignados + 1
                End If
            Next

        Catch ex As Exception
            MsgBox("5", MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

        Dim txt1 As String
        Dim txt2 As String
        Dim txt3 As String
        Dim txt4 As String

        Try
            For p = 0 To mQ.GetUpperBound(0)
                ' Bubble sort on the junction row, so demands come out in [JUNCTIONS] order. The
                ' inner loop stops at UpperBound - 2, so the last row is never compared or moved,
                ' and the output loop also stops before it. The test is strict, so clients on the
                ' same junction keep their order.
                For j = 0 To mQ.GetUpperBound(0) - 2
                    If Int(mQ(j, 3)) > Int(mQ(j + 1, 3)) Then
                        txt1 = mQ(j, 0)
                        txt2 = mQ(j, 1)
                        txt3 = mQ(j, 2)
                        txt4 = mQ(j, 3)
                        mQ(j, 0) = mQ(j + 1, 0)
                        mQ(j, 1) = mQ(j + 1, 1)
                        mQ(j, 2) = mQ(j + 1, 2)
                        mQ(j, 3) = mQ(j + 1, 3)
                        mQ(j + 1, 0) = txt1
                        mQ(j + 1, 1) = txt2
                        mQ(j + 1, 2) = txt3
                        mQ(j + 1, 3) = txt4

                    End If
                Next
                'contador
                h = h + 1
                ' Advances the bar once per sort pass.
                ProgressBar1.Value = h
            Next
        Catch ex As Exception
            MsgBox("6", MsgBoxStyle.OkOnly, idioma(3))
            End
        End Try


        Dim textolog As String
        Dim lineas As String

        Try

            ' Reports how many clients got a junction and how many junctions were open for
            ' assignment.
            MsgBox(idioma(28) & " " & ClientesAsignados.ToString & " " & idioma(29) & " " & BloquesAs.ToString & " " & idioma(7), MsgBoxStyle.OkOnly, idioma(3))

            ' Section tag for the generated block; the result is only shown in TextBox3 and is not
            ' written to a file here.
            textolog = "[DEMANDS] " & Chr(13) & Chr(10)


            For j = 0 To (mQ.GetUpperBound(0) - 1)
                ' Each line holds the junction ID, flow and pattern, then ";" to close the row.
                ' Clients with no junction get no line.
                If mQ(j, 0) <> "No asignado" Then
                    ' Each row begins and ends with CR LF, so consecutive rows are separated by a
                    ' blank line. A junction with several clients appears once per client.
                    lineas = lineas & Chr(13) & Chr(10) & mQ(j, 0).ToString & Chr(9) & mQ(j, 1).ToString & Chr(9) & mQ(j, 2).ToString & Chr(9) & "; " & Chr(13) & Chr(10)
                End If

            Next

            ' Replaces TextBox3's text with the tag, a blank line, the column header and the rows.
            TextBox3.Text = textolog & Chr(13) & Chr(10) & encabezado & lineas

        Catch ex As Exception
            MsgBox("7", MsgBoxStyle.OkOnly, idioma(3))
            End

        End Try

    End Sub


    ''' <summary>
    ''' Ends the application at once, with no confirmation.
    ''' </summary>
    Private Sub Final_Click(sender As Object, e As EventArgs) Handles Final.Click
        End
    End Sub

    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub LeerArchivosToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Shows a credits box in the checked language; with neither option checked, nothing is shown.
    ''' </summary>
    Private Sub ACercaDeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ACercaDeToolStripMenuItem.Click

        If Generalingles.Checked Then
            MsgBox("algorithm developed by" & Chr(10) & Chr(13) _
            & "M.I. Carlos Ibarra Mendoza" & Chr(10) & Chr(13) _
            & "Water technologist" & Chr(10) & Chr(13) _
            & "Urban Hydraulics Department" & Chr(10) & Chr(13) _
            & "Regional Hydraulics Center" & Chr(10) & Chr(13) _
            & "carlos.ibarra@hidrocentro.example")

        ElseIf Generalespanol.Checked Then

            MsgBox("Algoritmo desarrollado por" & Chr(10) & Chr(13) _
            & "M. en I. Carlos Ibarra Mendoza" & Chr(10) & Chr(13) _
            & "Tecnólogo del Agua" & Chr(10) & Chr(13) _
            & "Subcoordinación de Hidráulica Urbana" & Chr(10) & Chr(13) _
            & "Centro Regional Hidráulico" & Chr(10) & Chr(13) _
            & "carlos.ibarra@hidrocentro.example")

        End If

    End Sub

    ''' <summary>
    ''' Shows OpenFileDialog1 with its file name box preset to the given pattern, such as "*.inp",
    ''' and returns the chosen path. If the dialog is not confirmed, the variable is never assigned
    ''' and the function returns Nothing. No return type is declared, so the result is Object.
    ''' </summary>
    Public Function AbrirArchivo(ByVal Terminacion As String)
        ' Buscar archivo

        Dim Ubicaciondoc As String
        Dim rv As DialogResult
        OpenFileDialog1.FileName = Terminacion
        rv = OpenFileDialog1.ShowDialog
        If rv = DialogResult.OK Then
            Ubicaciondoc = OpenFileDialog1.FileName

            Try
            Catch ex As Exception
                Me.Text = "Error"
            End Try

        End If

        Return Ubicaciondoc

    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim ancho As Integer, largo As Integer

        ' Sizes TextBox3 to the form, 48 pixels narrower and 200 pixels shorter, placed at (12,
        ' 143).
        ancho = Me.Width
        largo = Me.Height

        TextBox3.Width = ancho - 48
        TextBox3.Height = largo - 200
        TextBox3.Location = New Point(12, 143)

    End Sub

    ''' <summary>
    ''' Repeats the load-time sizing so TextBox3 follows the form as it is resized.
    ''' </summary>
    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        Dim ancho As Integer, largo As Integer

        ancho = Me.Width
        largo = Me.Height

        TextBox3.Width = ancho - 48
        TextBox3.Height = largo - 200
        TextBox3.Location = New Point(12, 143)

    End Sub

    ''' <summary>
    ''' Relabels the form's controls. It runs on every change of the check state, in either
    ''' direction, and doesn't test Checked. The run messages are picked separately, in the Asignar
    ''' handler.
    ''' </summary>
    Private Sub Generalingles_CheckedChanged(sender As Object, e As EventArgs) Handles Generalingles.CheckedChanged

        ACercaDeToolStripMenuItem.Text = "About..."
        Label1.Text = "Max Diameter"
        Label3.Text = "Max distance to node"
        Horas.Text = "Hours"
        Label5.Text = "hours of service per day"
        GroupBox2.Text = "Idioma del programa"
        Asignar.Text = "Assign"
        Final.Text = "End"

    End Sub

    ''' <summary>
    ''' Counterpart of the handler above with the Spanish labels; it likewise runs on any change of
    ''' the check state without testing it.
    ''' </summary>
    Private Sub Generalespanol_CheckedChanged(sender As Object, e As EventArgs) Handles Generalespanol.CheckedChanged

        ACercaDeToolStripMenuItem.Text = "Acerca de..."
        Label1.Text = "Diametro máximo"
        Label3.Text = "Máxima distancia al nodo"
        Horas.Text = "Horas"
        Label5.Text = "horas de servicio al día"
        GroupBox2.Text = "language of program"
        Asignar.Text = "Asignar"
        Final.Text = "Salir"

    End Sub

    Private Sub ProgressBar1_Click(sender As Object, e As EventArgs) Handles ProgressBar1.Click

    End Sub
End Class
