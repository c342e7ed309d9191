<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BNetzAViewer
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.btnEnde = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.btnLeeren = New System.Windows.Forms.Button
        Me.btnDatei = New System.Windows.Forms.Button
        Me.tbStandort = New System.Windows.Forms.TextBox
        Me.cbLand = New System.Windows.Forms.ComboBox
        Me.cbBundesland = New System.Windows.Forms.ComboBox
        Me.btnAnzeigen = New System.Windows.Forms.Button
        Me.tbEigeneLaenge = New System.Windows.Forms.TextBox
        Me.tbEigeneBreite = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbMaxDistanz = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbMaxTage = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.rbWatt = New System.Windows.Forms.RadioButton
        Me.rbDBW = New System.Windows.Forms.RadioButton
        Me.btnExport = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.tbQRGVon = New System.Windows.Forms.TextBox
        Me.tbQRGBis = New System.Windows.Forms.TextBox
        Me.lblHzVon = New System.Windows.Forms.Label
        Me.lblHzBis = New System.Windows.Forms.Label
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEnde
        '
        Me.btnEnde.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnde.Location = New System.Drawing.Point(1079, 12)
        Me.btnEnde.Name = "btnEnde"
        Me.btnEnde.Size = New System.Drawing.Size(114, 23)
        Me.btnEnde.TabIndex = 9
        Me.btnEnde.Text = "Programm Beenden"
        Me.btnEnde.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.CausesValidation = False
        Me.ListView1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(13, 70)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowGroups = False
        Me.ListView1.Size = New System.Drawing.Size(1180, 491)
        Me.ListView1.TabIndex = 25
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'btnLeeren
        '
        Me.btnLeeren.Location = New System.Drawing.Point(12, 41)
        Me.btnLeeren.Name = "btnLeeren"
        Me.btnLeeren.Size = New System.Drawing.Size(75, 23)
        Me.btnLeeren.TabIndex = 10
        Me.btnLeeren.Text = "Liste leeren"
        Me.btnLeeren.UseVisualStyleBackColor = True
        '
        'btnDatei
        '
        Me.btnDatei.Location = New System.Drawing.Point(12, 12)
        Me.btnDatei.Name = "btnDatei"
        Me.btnDatei.Size = New System.Drawing.Size(75, 23)
        Me.btnDatei.TabIndex = 0
        Me.btnDatei.Text = "Datei öffnen"
        Me.btnDatei.UseVisualStyleBackColor = True
        '
        'tbStandort
        '
        Me.tbStandort.Location = New System.Drawing.Point(93, 43)
        Me.tbStandort.Name = "tbStandort"
        Me.tbStandort.Size = New System.Drawing.Size(100, 20)
        Me.tbStandort.TabIndex = 11
        Me.tbStandort.Text = "Standortfilter"
        '
        'cbLand
        '
        Me.cbLand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLand.FormattingEnabled = True
        Me.cbLand.Location = New System.Drawing.Point(199, 43)
        Me.cbLand.Name = "cbLand"
        Me.cbLand.Size = New System.Drawing.Size(121, 21)
        Me.cbLand.Sorted = True
        Me.cbLand.TabIndex = 12
        '
        'cbBundesland
        '
        Me.cbBundesland.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBundesland.FormattingEnabled = True
        Me.cbBundesland.Location = New System.Drawing.Point(326, 43)
        Me.cbBundesland.Name = "cbBundesland"
        Me.cbBundesland.Size = New System.Drawing.Size(121, 21)
        Me.cbBundesland.Sorted = True
        Me.cbBundesland.TabIndex = 13
        '
        'btnAnzeigen
        '
        Me.btnAnzeigen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAnzeigen.Location = New System.Drawing.Point(1118, 41)
        Me.btnAnzeigen.Name = "btnAnzeigen"
        Me.btnAnzeigen.Size = New System.Drawing.Size(75, 23)
        Me.btnAnzeigen.TabIndex = 21
        Me.btnAnzeigen.Text = "anzeigen"
        Me.btnAnzeigen.UseVisualStyleBackColor = True
        '
        'tbEigeneLaenge
        '
        Me.tbEigeneLaenge.Location = New System.Drawing.Point(326, 14)
        Me.tbEigeneLaenge.Name = "tbEigeneLaenge"
        Me.tbEigeneLaenge.Size = New System.Drawing.Size(100, 20)
        Me.tbEigeneLaenge.TabIndex = 3
        '
        'tbEigeneBreite
        '
        Me.tbEigeneBreite.Location = New System.Drawing.Point(199, 14)
        Me.tbEigeneBreite.Name = "tbEigeneBreite"
        Me.tbEigeneBreite.Size = New System.Drawing.Size(100, 20)
        Me.tbEigeneBreite.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(93, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "eigener Standort"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 719)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1205, 22)
        Me.StatusStrip1.TabIndex = 27
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(566, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "nur Standorte im Umkreis von"
        '
        'tbMaxDistanz
        '
        Me.tbMaxDistanz.Location = New System.Drawing.Point(718, 14)
        Me.tbMaxDistanz.Name = "tbMaxDistanz"
        Me.tbMaxDistanz.Size = New System.Drawing.Size(31, 20)
        Me.tbMaxDistanz.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(755, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "km anzeigen"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(606, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "nur Daten der letzten"
        '
        'tbMaxTage
        '
        Me.tbMaxTage.Location = New System.Drawing.Point(718, 43)
        Me.tbMaxTage.Name = "tbMaxTage"
        Me.tbMaxTage.Size = New System.Drawing.Size(31, 20)
        Me.tbMaxTage.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(755, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Tage anzeigen"
        '
        'rbWatt
        '
        Me.rbWatt.AutoSize = True
        Me.rbWatt.Checked = True
        Me.rbWatt.Location = New System.Drawing.Point(453, 44)
        Me.rbWatt.Name = "rbWatt"
        Me.rbWatt.Size = New System.Drawing.Size(48, 17)
        Me.rbWatt.TabIndex = 14
        Me.rbWatt.TabStop = True
        Me.rbWatt.Text = "Watt"
        Me.rbWatt.UseVisualStyleBackColor = True
        '
        'rbDBW
        '
        Me.rbDBW.AutoSize = True
        Me.rbDBW.Location = New System.Drawing.Point(507, 44)
        Me.rbDBW.Name = "rbDBW"
        Me.rbDBW.Size = New System.Drawing.Size(49, 17)
        Me.rbDBW.TabIndex = 15
        Me.rbDBW.Text = "dBW"
        Me.rbDBW.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(432, 12)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(93, 23)
        Me.btnExport.TabIndex = 4
        Me.btnExport.Text = "Diagrammexport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 641)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1016, 23)
        Me.ProgressBar1.TabIndex = 26
        Me.ProgressBar1.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(854, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Frequenz bis"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(854, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Frequenz von"
        '
        'tbQRGVon
        '
        Me.tbQRGVon.Location = New System.Drawing.Point(932, 14)
        Me.tbQRGVon.Name = "tbQRGVon"
        Me.tbQRGVon.Size = New System.Drawing.Size(66, 20)
        Me.tbQRGVon.TabIndex = 22
        '
        'tbQRGBis
        '
        Me.tbQRGBis.Location = New System.Drawing.Point(932, 43)
        Me.tbQRGBis.Name = "tbQRGBis"
        Me.tbQRGBis.Size = New System.Drawing.Size(66, 20)
        Me.tbQRGBis.TabIndex = 23
        '
        'lblHzVon
        '
        Me.lblHzVon.AutoSize = True
        Me.lblHzVon.Location = New System.Drawing.Point(1004, 17)
        Me.lblHzVon.Name = "lblHzVon"
        Me.lblHzVon.Size = New System.Drawing.Size(29, 13)
        Me.lblHzVon.TabIndex = 24
        Me.lblHzVon.Text = "MHz"
        '
        'lblHzBis
        '
        Me.lblHzBis.AutoSize = True
        Me.lblHzBis.Location = New System.Drawing.Point(1004, 46)
        Me.lblHzBis.Name = "lblHzBis"
        Me.lblHzBis.Size = New System.Drawing.Size(29, 13)
        Me.lblHzBis.TabIndex = 20
        Me.lblHzBis.Text = "MHz"
        '
        'BNetzAViewer
        '
        Me.AcceptButton = Me.btnAnzeigen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1205, 741)
        Me.Controls.Add(Me.lblHzBis)
        Me.Controls.Add(Me.lblHzVon)
        Me.Controls.Add(Me.tbQRGBis)
        Me.Controls.Add(Me.tbQRGVon)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.rbDBW)
        Me.Controls.Add(Me.rbWatt)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbMaxTage)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbMaxDistanz)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbEigeneBreite)
        Me.Controls.Add(Me.tbEigeneLaenge)
        Me.Controls.Add(Me.btnAnzeigen)
        Me.Controls.Add(Me.cbBundesland)
        Me.Controls.Add(Me.cbLand)
        Me.Controls.Add(Me.tbStandort)
        Me.Controls.Add(Me.btnDatei)
        Me.Controls.Add(Me.btnLeeren)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnEnde)
        Me.MinimumSize = New System.Drawing.Size(1000, 300)
        Me.Name = "BNetzAViewer"
        Me.Text = "Datenbetrachter Senderdaten v"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnEnde As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btnLeeren As System.Windows.Forms.Button
    Friend WithEvents btnDatei As System.Windows.Forms.Button
    Friend WithEvents tbStandort As System.Windows.Forms.TextBox
    Friend WithEvents cbLand As System.Windows.Forms.ComboBox
    Friend WithEvents cbBundesland As System.Windows.Forms.ComboBox
    Friend WithEvents btnAnzeigen As System.Windows.Forms.Button
    Friend WithEvents tbEigeneLaenge As System.Windows.Forms.TextBox
    Friend WithEvents tbEigeneBreite As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbMaxDistanz As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbMaxTage As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rbWatt As System.Windows.Forms.RadioButton
    Friend WithEvents rbDBW As System.Windows.Forms.RadioButton
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbQRGVon As System.Windows.Forms.TextBox
    Friend WithEvents tbQRGBis As System.Windows.Forms.TextBox
    Friend WithEvents lblHzVon As System.Windows.Forms.Label
    Friend WithEvents lblHzBis As System.Windows.Forms.Label
End Class
