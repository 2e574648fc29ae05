<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Asignar = New System.Windows.Forms.Button()
        Me.DiamMax = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LongMax = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Final = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtHorasDia = New System.Windows.Forms.TextBox()
        Me.Horas = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ACercaDeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Generalespanol = New System.Windows.Forms.RadioButton()
        Me.Generalingles = New System.Windows.Forms.RadioButton()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Asignar
        '
        Me.Asignar.Location = New System.Drawing.Point(755, 40)
        Me.Asignar.Name = "Asignar"
        Me.Asignar.Size = New System.Drawing.Size(125, 39)
        Me.Asignar.TabIndex = 0
        Me.Asignar.Text = "Asignar"
        Me.Asignar.UseVisualStyleBackColor = True
        '
        'DiamMax
        '
        Me.DiamMax.Location = New System.Drawing.Point(183, 51)
        Me.DiamMax.Name = "DiamMax"
        Me.DiamMax.Size = New System.Drawing.Size(123, 22)
        Me.DiamMax.TabIndex = 1
        Me.DiamMax.Text = "254"
        Me.DiamMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Diámetro Máximo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(312, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "mm"
        '
        'LongMax
        '
        Me.LongMax.Location = New System.Drawing.Point(183, 76)
        Me.LongMax.Name = "LongMax"
        Me.LongMax.Size = New System.Drawing.Size(123, 22)
        Me.LongMax.TabIndex = 4
        Me.LongMax.Text = "1000"
        Me.LongMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(165, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Distancia Máxima a nodo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(312, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "m"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(12, 143)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox3.Size = New System.Drawing.Size(406, 355)
        Me.TextBox3.TabIndex = 7
        '
        'Final
        '
        Me.Final.Location = New System.Drawing.Point(758, 87)
        Me.Final.Name = "Final"
        Me.Final.Size = New System.Drawing.Size(122, 39)
        Me.Final.TabIndex = 8
        Me.Final.Text = "Terminar"
        Me.Final.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(228, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Número de horas de servicio al día"
        '
        'TxtHorasDia
        '
        Me.TxtHorasDia.Location = New System.Drawing.Point(257, 115)
        Me.TxtHorasDia.Name = "TxtHorasDia"
        Me.TxtHorasDia.Size = New System.Drawing.Size(100, 22)
        Me.TxtHorasDia.TabIndex = 10
        Me.TxtHorasDia.Text = "24"
        Me.TxtHorasDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Horas
        '
        Me.Horas.AutoSize = True
        Me.Horas.Location = New System.Drawing.Point(363, 118)
        Me.Horas.Name = "Horas"
        Me.Horas.Size = New System.Drawing.Size(46, 17)
        Me.Horas.TabIndex = 11
        Me.Horas.Text = "Horas"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ACercaDeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(892, 28)
        Me.MenuStrip1.TabIndex = 12
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ACercaDeToolStripMenuItem
        '
        Me.ACercaDeToolStripMenuItem.Name = "ACercaDeToolStripMenuItem"
        Me.ACercaDeToolStripMenuItem.Size = New System.Drawing.Size(100, 24)
        Me.ACercaDeToolStripMenuItem.Text = "A cerca de..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Generalespanol)
        Me.GroupBox2.Controls.Add(Me.Generalingles)
        Me.GroupBox2.Location = New System.Drawing.Point(415, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(160, 78)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Idioma del programa"
        '
        'Generalespanol
        '
        Me.Generalespanol.AutoSize = True
        Me.Generalespanol.Location = New System.Drawing.Point(17, 48)
        Me.Generalespanol.Name = "Generalespanol"
        Me.Generalespanol.Size = New System.Drawing.Size(80, 21)
        Me.Generalespanol.TabIndex = 1
        Me.Generalespanol.TabStop = True
        Me.Generalespanol.Text = "Español"
        Me.Generalespanol.UseVisualStyleBackColor = True
        '
        'Generalingles
        '
        Me.Generalingles.AutoSize = True
        Me.Generalingles.Checked = True
        Me.Generalingles.Location = New System.Drawing.Point(17, 21)
        Me.Generalingles.Name = "Generalingles"
        Me.Generalingles.Size = New System.Drawing.Size(75, 21)
        Me.Generalingles.TabIndex = 0
        Me.Generalingles.TabStop = True
        Me.Generalingles.Text = "English"
        Me.Generalingles.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(581, 96)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(171, 30)
        Me.ProgressBar1.TabIndex = 16
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 510)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Horas)
        Me.Controls.Add(Me.TxtHorasDia)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Final)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LongMax)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DiamMax)
        Me.Controls.Add(Me.Asignar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Asignación de usuarios a Nodos"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Asignar As Button
    Friend WithEvents DiamMax As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents LongMax As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Final As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtHorasDia As TextBox
    Friend WithEvents Horas As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ACercaDeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Generalespanol As RadioButton
    Friend WithEvents Generalingles As RadioButton
    Friend WithEvents ProgressBar1 As ProgressBar
End Class
