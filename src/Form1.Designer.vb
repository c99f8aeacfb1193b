<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.LabelDataEntry = New System.Windows.Forms.Label()
        Me.TextBoxDataEnty = New System.Windows.Forms.TextBox()
        Me.TextBoxLinAssy = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxLinHe = New System.Windows.Forms.TextBox()
        Me.TextBoxCodMod = New System.Windows.Forms.TextBox()
        Me.TextBoxCodDif = New System.Windows.Forms.TextBox()
        Me.DataGridViewDiffPart = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxCodOpr = New System.Windows.Forms.TextBox()
        Me.ButtonLogout = New System.Windows.Forms.Button()
        Me.DataGridViewDiffPartOld = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBoxQuant = New System.Windows.Forms.TextBox()
        Me.TimerStShift = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DataGridViewDiffPart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewDiffPartOld, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelDataEntry
        '
        Me.LabelDataEntry.AutoSize = True
        Me.LabelDataEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDataEntry.Location = New System.Drawing.Point(234, 97)
        Me.LabelDataEntry.Name = "LabelDataEntry"
        Me.LabelDataEntry.Size = New System.Drawing.Size(300, 37)
        Me.LabelDataEntry.TabIndex = 1
        Me.LabelDataEntry.Text = "Gryphon Data Entry"
        '
        'TextBoxDataEnty
        '
        Me.TextBoxDataEnty.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxDataEnty.Location = New System.Drawing.Point(146, 137)
        Me.TextBoxDataEnty.Name = "TextBoxDataEnty"
        Me.TextBoxDataEnty.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxDataEnty.Size = New System.Drawing.Size(500, 31)
        Me.TextBoxDataEnty.TabIndex = 2
        '
        'TextBoxLinAssy
        '
        Me.TextBoxLinAssy.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxLinAssy.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.25!)
        Me.TextBoxLinAssy.Location = New System.Drawing.Point(146, 292)
        Me.TextBoxLinAssy.Name = "TextBoxLinAssy"
        Me.TextBoxLinAssy.ReadOnly = True
        Me.TextBoxLinAssy.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxLinAssy.Size = New System.Drawing.Size(100, 32)
        Me.TextBoxLinAssy.TabIndex = 5
        Me.TextBoxLinAssy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(62, 296)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 25)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "L.Ass.:"
        '
        'TextBoxLinHe
        '
        Me.TextBoxLinHe.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxLinHe.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.25!)
        Me.TextBoxLinHe.Location = New System.Drawing.Point(330, 292)
        Me.TextBoxLinHe.Name = "TextBoxLinHe"
        Me.TextBoxLinHe.ReadOnly = True
        Me.TextBoxLinHe.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxLinHe.Size = New System.Drawing.Size(100, 32)
        Me.TextBoxLinHe.TabIndex = 7
        Me.TextBoxLinHe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxCodMod
        '
        Me.TextBoxCodMod.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxCodMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.25!)
        Me.TextBoxCodMod.Location = New System.Drawing.Point(146, 254)
        Me.TextBoxCodMod.Name = "TextBoxCodMod"
        Me.TextBoxCodMod.ReadOnly = True
        Me.TextBoxCodMod.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxCodMod.Size = New System.Drawing.Size(500, 32)
        Me.TextBoxCodMod.TabIndex = 9
        Me.TextBoxCodMod.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxCodDif
        '
        Me.TextBoxCodDif.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxCodDif.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.25!)
        Me.TextBoxCodDif.Location = New System.Drawing.Point(146, 216)
        Me.TextBoxCodDif.Name = "TextBoxCodDif"
        Me.TextBoxCodDif.ReadOnly = True
        Me.TextBoxCodDif.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxCodDif.Size = New System.Drawing.Size(500, 32)
        Me.TextBoxCodDif.TabIndex = 11
        Me.TextBoxCodDif.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DataGridViewDiffPart
        '
        Me.DataGridViewDiffPart.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewDiffPart.Location = New System.Drawing.Point(6, 362)
        Me.DataGridViewDiffPart.Name = "DataGridViewDiffPart"
        Me.DataGridViewDiffPart.Size = New System.Drawing.Size(380, 188)
        Me.DataGridViewDiffPart.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(252, 296)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 25)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "L.Elio:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(46, 258)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(94, 25)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Modello:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(60, 220)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(80, 25)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Difetto:"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, -1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(784, 96)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 182)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(114, 25)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Operatore:"
        '
        'TextBoxCodOpr
        '
        Me.TextBoxCodOpr.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxCodOpr.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.25!)
        Me.TextBoxCodOpr.Location = New System.Drawing.Point(146, 178)
        Me.TextBoxCodOpr.Name = "TextBoxCodOpr"
        Me.TextBoxCodOpr.ReadOnly = True
        Me.TextBoxCodOpr.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxCodOpr.Size = New System.Drawing.Size(500, 32)
        Me.TextBoxCodOpr.TabIndex = 19
        Me.TextBoxCodOpr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButtonLogout
        '
        Me.ButtonLogout.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.25!)
        Me.ButtonLogout.Location = New System.Drawing.Point(658, 178)
        Me.ButtonLogout.Name = "ButtonLogout"
        Me.ButtonLogout.Size = New System.Drawing.Size(120, 32)
        Me.ButtonLogout.TabIndex = 20
        Me.ButtonLogout.Text = "Logout"
        Me.ButtonLogout.UseVisualStyleBackColor = True
        '
        'DataGridViewDiffPartOld
        '
        Me.DataGridViewDiffPartOld.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewDiffPartOld.Location = New System.Drawing.Point(398, 362)
        Me.DataGridViewDiffPartOld.Name = "DataGridViewDiffPartOld"
        Me.DataGridViewDiffPartOld.Size = New System.Drawing.Size(380, 188)
        Me.DataGridViewDiffPartOld.TabIndex = 21
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(1, 334)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(262, 25)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Andamento Turno Attuale:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(393, 334)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(305, 25)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Andamento Turno Precedente:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(441, 296)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 25)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Quantità:"
        '
        'TextBoxQuant
        '
        Me.TextBoxQuant.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxQuant.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.25!)
        Me.TextBoxQuant.Location = New System.Drawing.Point(546, 292)
        Me.TextBoxQuant.MaxLength = 3
        Me.TextBoxQuant.Name = "TextBoxQuant"
        Me.TextBoxQuant.ReadOnly = True
        Me.TextBoxQuant.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxQuant.Size = New System.Drawing.Size(100, 32)
        Me.TextBoxQuant.TabIndex = 25
        Me.TextBoxQuant.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TimerStShift
        '
        Me.TimerStShift.Enabled = True
        Me.TimerStShift.Interval = 500
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.TextBoxQuant)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.DataGridViewDiffPartOld)
        Me.Controls.Add(Me.ButtonLogout)
        Me.Controls.Add(Me.TextBoxCodOpr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.DataGridViewDiffPart)
        Me.Controls.Add(Me.TextBoxCodDif)
        Me.Controls.Add(Me.TextBoxCodMod)
        Me.Controls.Add(Me.TextBoxLinHe)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxLinAssy)
        Me.Controls.Add(Me.TextBoxDataEnty)
        Me.Controls.Add(Me.LabelDataEntry)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "IxsaLix V1.0 Designer: M.Verdi; Developer: L.Neri"
        CType(Me.DataGridViewDiffPart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewDiffPartOld, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDataEntry As System.Windows.Forms.Label
    Friend WithEvents TextBoxDataEnty As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLinAssy As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLinHe As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCodMod As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCodDif As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewDiffPart As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCodOpr As System.Windows.Forms.TextBox
    Friend WithEvents ButtonLogout As System.Windows.Forms.Button
    Friend WithEvents DataGridViewDiffPartOld As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBoxQuant As System.Windows.Forms.TextBox
    Friend WithEvents TimerStShift As System.Windows.Forms.Timer

End Class
