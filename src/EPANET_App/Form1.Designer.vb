Namespace EPANET_App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gp_InputFile = New System.Windows.Forms.GroupBox
        Me.lb_FileDate = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lb_FileSize = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lb_CurrentFileName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MikeURBANDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenMUDB = New System.Windows.Forms.ToolStripMenuItem
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lb_MagicNumber = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lb_NrOfPipes = New System.Windows.Forms.Label
        Me.lb_NrOfValves = New System.Windows.Forms.Label
        Me.lb_NrOfPumps = New System.Windows.Forms.Label
        Me.lb_NrOfNodes = New System.Windows.Forms.Label
        Me.lb_NrOfReservoirs = New System.Windows.Forms.Label
        Me.lb_EPANETVersion = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lb_CurrentDBDate = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lb_CurrentDBSize = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lb_CurrentDBName = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.lb_Description1 = New System.Windows.Forms.Label
        Me.lb_Description2 = New System.Windows.Forms.Label
        Me.lb_Description3 = New System.Windows.Forms.Label
        Me.OptionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImmerImVordergrundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.gp_InputFile.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gp_InputFile
        '
        Me.gp_InputFile.Controls.Add(Me.lb_FileDate)
        Me.gp_InputFile.Controls.Add(Me.Label5)
        Me.gp_InputFile.Controls.Add(Me.lb_FileSize)
        Me.gp_InputFile.Controls.Add(Me.Label3)
        Me.gp_InputFile.Controls.Add(Me.lb_CurrentFileName)
        Me.gp_InputFile.Controls.Add(Me.Label1)
        Me.gp_InputFile.Location = New System.Drawing.Point(12, 40)
        Me.gp_InputFile.Name = "gp_InputFile"
        Me.gp_InputFile.Size = New System.Drawing.Size(627, 66)
        Me.gp_InputFile.TabIndex = 0
        Me.gp_InputFile.TabStop = False
        Me.gp_InputFile.Text = "EPANET Quell-Datei (*.res)"
        '
        'lb_FileDate
        '
        Me.lb_FileDate.Location = New System.Drawing.Point(190, 43)
        Me.lb_FileDate.Name = "lb_FileDate"
        Me.lb_FileDate.Size = New System.Drawing.Size(80, 17)
        Me.lb_FileDate.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(148, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Datum:"
        '
        'lb_FileSize
        '
        Me.lb_FileSize.Location = New System.Drawing.Point(55, 43)
        Me.lb_FileSize.Name = "lb_FileSize"
        Me.lb_FileSize.Size = New System.Drawing.Size(77, 20)
        Me.lb_FileSize.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Grösse:"
        '
        'lb_CurrentFileName
        '
        Me.lb_CurrentFileName.Location = New System.Drawing.Point(148, 20)
        Me.lb_CurrentFileName.Name = "lb_CurrentFileName"
        Me.lb_CurrentFileName.Size = New System.Drawing.Size(473, 13)
        Me.lb_CurrentFileName.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Aktuelle Datei: "
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.MikeURBANDBToolStripMenuItem, Me.OptionenToolStripMenuItem, Me.InfoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(651, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ÖffnenToolStripMenuItem, Me.BeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(86, 20)
        Me.DateiToolStripMenuItem.Text = "EPANET-Datei"
        '
        'ÖffnenToolStripMenuItem
        '
        Me.ÖffnenToolStripMenuItem.Name = "ÖffnenToolStripMenuItem"
        Me.ÖffnenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ÖffnenToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ÖffnenToolStripMenuItem.Text = "Ö&ffnen"
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.BeendenToolStripMenuItem.Text = "&Beenden"
        '
        'MikeURBANDBToolStripMenuItem
        '
        Me.MikeURBANDBToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenMUDB})
        Me.MikeURBANDBToolStripMenuItem.Name = "MikeURBANDBToolStripMenuItem"
        Me.MikeURBANDBToolStripMenuItem.Size = New System.Drawing.Size(91, 20)
        Me.MikeURBANDBToolStripMenuItem.Text = "MikeURBAN-DB"
        '
        'OpenMUDB
        '
        Me.OpenMUDB.Name = "OpenMUDB"
        Me.OpenMUDB.Size = New System.Drawing.Size(119, 22)
        Me.OpenMUDB.Text = "Öffnen"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.InfoToolStripMenuItem.Text = "Info..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lb_Description3)
        Me.GroupBox1.Controls.Add(Me.lb_Description2)
        Me.GroupBox1.Controls.Add(Me.lb_Description1)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.lb_MagicNumber)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.lb_NrOfPipes)
        Me.GroupBox1.Controls.Add(Me.lb_NrOfValves)
        Me.GroupBox1.Controls.Add(Me.lb_NrOfPumps)
        Me.GroupBox1.Controls.Add(Me.lb_NrOfNodes)
        Me.GroupBox1.Controls.Add(Me.lb_NrOfReservoirs)
        Me.GroupBox1.Controls.Add(Me.lb_EPANETVersion)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 112)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(626, 179)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "EPANET-Header"
        '
        'lb_MagicNumber
        '
        Me.lb_MagicNumber.Location = New System.Drawing.Point(426, 43)
        Me.lb_MagicNumber.Name = "lb_MagicNumber"
        Me.lb_MagicNumber.Size = New System.Drawing.Size(119, 13)
        Me.lb_MagicNumber.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(328, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 13)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Magic Number:"
        '
        'lb_NrOfPipes
        '
        Me.lb_NrOfPipes.Location = New System.Drawing.Point(248, 16)
        Me.lb_NrOfPipes.Name = "lb_NrOfPipes"
        Me.lb_NrOfPipes.Size = New System.Drawing.Size(40, 13)
        Me.lb_NrOfPipes.TabIndex = 11
        '
        'lb_NrOfValves
        '
        Me.lb_NrOfValves.Location = New System.Drawing.Point(248, 70)
        Me.lb_NrOfValves.Name = "lb_NrOfValves"
        Me.lb_NrOfValves.Size = New System.Drawing.Size(40, 13)
        Me.lb_NrOfValves.TabIndex = 10
        '
        'lb_NrOfPumps
        '
        Me.lb_NrOfPumps.Location = New System.Drawing.Point(248, 43)
        Me.lb_NrOfPumps.Name = "lb_NrOfPumps"
        Me.lb_NrOfPumps.Size = New System.Drawing.Size(40, 13)
        Me.lb_NrOfPumps.TabIndex = 9
        '
        'lb_NrOfNodes
        '
        Me.lb_NrOfNodes.Location = New System.Drawing.Point(108, 16)
        Me.lb_NrOfNodes.Name = "lb_NrOfNodes"
        Me.lb_NrOfNodes.Size = New System.Drawing.Size(40, 13)
        Me.lb_NrOfNodes.TabIndex = 8
        '
        'lb_NrOfReservoirs
        '
        Me.lb_NrOfReservoirs.Location = New System.Drawing.Point(108, 43)
        Me.lb_NrOfReservoirs.Name = "lb_NrOfReservoirs"
        Me.lb_NrOfReservoirs.Size = New System.Drawing.Size(40, 13)
        Me.lb_NrOfReservoirs.TabIndex = 7
        '
        'lb_EPANETVersion
        '
        Me.lb_EPANETVersion.Location = New System.Drawing.Point(426, 16)
        Me.lb_EPANETVersion.Name = "lb_EPANETVersion"
        Me.lb_EPANETVersion.Size = New System.Drawing.Size(34, 13)
        Me.lb_EPANETVersion.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(148, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Anzahl Ventile:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(148, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Anzahl Pumpen:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Anzahl Reservoirs:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(328, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Versionskennung:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(148, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Anzahl Rohre:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Anzahl Knoten:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lb_CurrentDBDate)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.lb_CurrentDBSize)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.lb_CurrentDBName)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 297)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(627, 66)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "MikeURBAN-Datenbank (*.mdb)"
        '
        'lb_CurrentDBDate
        '
        Me.lb_CurrentDBDate.Location = New System.Drawing.Point(190, 43)
        Me.lb_CurrentDBDate.Name = "lb_CurrentDBDate"
        Me.lb_CurrentDBDate.Size = New System.Drawing.Size(80, 17)
        Me.lb_CurrentDBDate.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(148, 43)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Datum:"
        '
        'lb_CurrentDBSize
        '
        Me.lb_CurrentDBSize.Location = New System.Drawing.Point(55, 43)
        Me.lb_CurrentDBSize.Name = "lb_CurrentDBSize"
        Me.lb_CurrentDBSize.Size = New System.Drawing.Size(77, 20)
        Me.lb_CurrentDBSize.TabIndex = 4
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(10, 43)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(79, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Grösse:"
        '
        'lb_CurrentDBName
        '
        Me.lb_CurrentDBName.Location = New System.Drawing.Point(148, 20)
        Me.lb_CurrentDBName.Name = "lb_CurrentDBName"
        Me.lb_CurrentDBName.Size = New System.Drawing.Size(473, 13)
        Me.lb_CurrentDBName.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Aktuelle Datei: "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 114)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Beschreibung 1:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 136)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Beschreibung 2:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 158)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(84, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Beschreibung 3:"
        '
        'lb_Description1
        '
        Me.lb_Description1.Location = New System.Drawing.Point(108, 114)
        Me.lb_Description1.Name = "lb_Description1"
        Me.lb_Description1.Size = New System.Drawing.Size(512, 13)
        Me.lb_Description1.TabIndex = 17
        '
        'lb_Description2
        '
        Me.lb_Description2.Location = New System.Drawing.Point(108, 136)
        Me.lb_Description2.Name = "lb_Description2"
        Me.lb_Description2.Size = New System.Drawing.Size(512, 13)
        Me.lb_Description2.TabIndex = 18
        '
        'lb_Description3
        '
        Me.lb_Description3.Location = New System.Drawing.Point(108, 158)
        Me.lb_Description3.Name = "lb_Description3"
        Me.lb_Description3.Size = New System.Drawing.Size(512, 13)
        Me.lb_Description3.TabIndex = 19
        '
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImmerImVordergrundToolStripMenuItem})
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.OptionenToolStripMenuItem.Text = "Optionen"
        '
        'ImmerImVordergrundToolStripMenuItem
        '
        Me.ImmerImVordergrundToolStripMenuItem.CheckOnClick = True
        Me.ImmerImVordergrundToolStripMenuItem.Name = "ImmerImVordergrundToolStripMenuItem"
        Me.ImmerImVordergrundToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ImmerImVordergrundToolStripMenuItem.Text = "Immer im Vordergrund"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(651, 375)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gp_InputFile)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "EPANET-Interpreter (C) M. Muster 2008"
        Me.gp_InputFile.ResumeLayout(False)
        Me.gp_InputFile.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gp_InputFile As System.Windows.Forms.GroupBox
    Friend WithEvents lb_CurrentFileName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lb_FileDate As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lb_FileSize As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lb_NrOfPipes As System.Windows.Forms.Label
    Friend WithEvents lb_NrOfValves As System.Windows.Forms.Label
    Friend WithEvents lb_NrOfPumps As System.Windows.Forms.Label
    Friend WithEvents lb_NrOfNodes As System.Windows.Forms.Label
    Friend WithEvents lb_NrOfReservoirs As System.Windows.Forms.Label
    Friend WithEvents lb_EPANETVersion As System.Windows.Forms.Label
    Friend WithEvents lb_MagicNumber As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents MikeURBANDBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMUDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lb_CurrentDBDate As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lb_CurrentDBSize As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lb_CurrentDBName As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lb_Description3 As System.Windows.Forms.Label
    Friend WithEvents lb_Description2 As System.Windows.Forms.Label
    Friend WithEvents lb_Description1 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents OptionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImmerImVordergrundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
