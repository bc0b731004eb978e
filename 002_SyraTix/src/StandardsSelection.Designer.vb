<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StandardsSelection
    Inherits TPForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StandardsSelection))
        Me.pnlStandards = New System.Windows.Forms.Panel
        Me.ckbUnitedKingdom = New System.Windows.Forms.CheckBox
        Me.ckbIreland = New System.Windows.Forms.CheckBox
        Me.ckbCanada = New System.Windows.Forms.CheckBox
        Me.ckbAustralia = New System.Windows.Forms.CheckBox
        Me.ckbWyoming = New System.Windows.Forms.CheckBox
        Me.ckbWisconsin = New System.Windows.Forms.CheckBox
        Me.ckbWestVirginia = New System.Windows.Forms.CheckBox
        Me.ckbWashington = New System.Windows.Forms.CheckBox
        Me.ckbVirginia = New System.Windows.Forms.CheckBox
        Me.ckbVermont = New System.Windows.Forms.CheckBox
        Me.ckbUtah = New System.Windows.Forms.CheckBox
        Me.ckbTexas = New System.Windows.Forms.CheckBox
        Me.ckbTennessee = New System.Windows.Forms.CheckBox
        Me.ckbSouthDakota = New System.Windows.Forms.CheckBox
        Me.ckbSouthCarolina = New System.Windows.Forms.CheckBox
        Me.ckbRhodeIsland = New System.Windows.Forms.CheckBox
        Me.ckbPennsylvania = New System.Windows.Forms.CheckBox
        Me.ckbOregon = New System.Windows.Forms.CheckBox
        Me.ckbOklahoma = New System.Windows.Forms.CheckBox
        Me.ckbOhio = New System.Windows.Forms.CheckBox
        Me.ckbNorthDakota = New System.Windows.Forms.CheckBox
        Me.ckbNorthCarolina = New System.Windows.Forms.CheckBox
        Me.ckbNewYork = New System.Windows.Forms.CheckBox
        Me.ckbNewMexico = New System.Windows.Forms.CheckBox
        Me.ckbNewJersey = New System.Windows.Forms.CheckBox
        Me.ckbNewHampshire = New System.Windows.Forms.CheckBox
        Me.ckbNevada = New System.Windows.Forms.CheckBox
        Me.ckbNebraska = New System.Windows.Forms.CheckBox
        Me.ckbMontana = New System.Windows.Forms.CheckBox
        Me.ckbMissouri = New System.Windows.Forms.CheckBox
        Me.ckbMississippi = New System.Windows.Forms.CheckBox
        Me.ckbMinnesota = New System.Windows.Forms.CheckBox
        Me.ckbMichigan = New System.Windows.Forms.CheckBox
        Me.ckbMassachusetts = New System.Windows.Forms.CheckBox
        Me.ckbMaryland = New System.Windows.Forms.CheckBox
        Me.ckbMaine = New System.Windows.Forms.CheckBox
        Me.ckbLouisiana = New System.Windows.Forms.CheckBox
        Me.ckbKentucky = New System.Windows.Forms.CheckBox
        Me.ckbKansas = New System.Windows.Forms.CheckBox
        Me.ckbIndiana = New System.Windows.Forms.CheckBox
        Me.ckbIllinois = New System.Windows.Forms.CheckBox
        Me.ckbIdaho = New System.Windows.Forms.CheckBox
        Me.ckbHawaii = New System.Windows.Forms.CheckBox
        Me.ckbGeorgia = New System.Windows.Forms.CheckBox
        Me.ckbFlorida = New System.Windows.Forms.CheckBox
        Me.ckbDC = New System.Windows.Forms.CheckBox
        Me.ckbDelaware = New System.Windows.Forms.CheckBox
        Me.ckbConnecticut = New System.Windows.Forms.CheckBox
        Me.ckbColorado = New System.Windows.Forms.CheckBox
        Me.ckbCalifornia = New System.Windows.Forms.CheckBox
        Me.ckbArkansas = New System.Windows.Forms.CheckBox
        Me.ckbArizona = New System.Windows.Forms.CheckBox
        Me.ckbAlaska = New System.Windows.Forms.CheckBox
        Me.ckbAlabama = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.oProgressbar = New System.Windows.Forms.ProgressBar
        Me.btnDeselectAll = New System.Windows.Forms.Button
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.btnDone = New System.Windows.Forms.Button
        Me.pnlStandards.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandards
        '
        Me.pnlStandards.BackColor = System.Drawing.Color.White
        Me.pnlStandards.Controls.Add(Me.ckbUnitedKingdom)
        Me.pnlStandards.Controls.Add(Me.ckbIreland)
        Me.pnlStandards.Controls.Add(Me.ckbCanada)
        Me.pnlStandards.Controls.Add(Me.ckbAustralia)
        Me.pnlStandards.Controls.Add(Me.ckbWyoming)
        Me.pnlStandards.Controls.Add(Me.ckbWisconsin)
        Me.pnlStandards.Controls.Add(Me.ckbWestVirginia)
        Me.pnlStandards.Controls.Add(Me.ckbWashington)
        Me.pnlStandards.Controls.Add(Me.ckbVirginia)
        Me.pnlStandards.Controls.Add(Me.ckbVermont)
        Me.pnlStandards.Controls.Add(Me.ckbUtah)
        Me.pnlStandards.Controls.Add(Me.ckbTexas)
        Me.pnlStandards.Controls.Add(Me.ckbTennessee)
        Me.pnlStandards.Controls.Add(Me.ckbSouthDakota)
        Me.pnlStandards.Controls.Add(Me.ckbSouthCarolina)
        Me.pnlStandards.Controls.Add(Me.ckbRhodeIsland)
        Me.pnlStandards.Controls.Add(Me.ckbPennsylvania)
        Me.pnlStandards.Controls.Add(Me.ckbOregon)
        Me.pnlStandards.Controls.Add(Me.ckbOklahoma)
        Me.pnlStandards.Controls.Add(Me.ckbOhio)
        Me.pnlStandards.Controls.Add(Me.ckbNorthDakota)
        Me.pnlStandards.Controls.Add(Me.ckbNorthCarolina)
        Me.pnlStandards.Controls.Add(Me.ckbNewYork)
        Me.pnlStandards.Controls.Add(Me.ckbNewMexico)
        Me.pnlStandards.Controls.Add(Me.ckbNewJersey)
        Me.pnlStandards.Controls.Add(Me.ckbNewHampshire)
        Me.pnlStandards.Controls.Add(Me.ckbNevada)
        Me.pnlStandards.Controls.Add(Me.ckbNebraska)
        Me.pnlStandards.Controls.Add(Me.ckbMontana)
        Me.pnlStandards.Controls.Add(Me.ckbMissouri)
        Me.pnlStandards.Controls.Add(Me.ckbMississippi)
        Me.pnlStandards.Controls.Add(Me.ckbMinnesota)
        Me.pnlStandards.Controls.Add(Me.ckbMichigan)
        Me.pnlStandards.Controls.Add(Me.ckbMassachusetts)
        Me.pnlStandards.Controls.Add(Me.ckbMaryland)
        Me.pnlStandards.Controls.Add(Me.ckbMaine)
        Me.pnlStandards.Controls.Add(Me.ckbLouisiana)
        Me.pnlStandards.Controls.Add(Me.ckbKentucky)
        Me.pnlStandards.Controls.Add(Me.ckbKansas)
        Me.pnlStandards.Controls.Add(Me.ckbIndiana)
        Me.pnlStandards.Controls.Add(Me.ckbIllinois)
        Me.pnlStandards.Controls.Add(Me.ckbIdaho)
        Me.pnlStandards.Controls.Add(Me.ckbHawaii)
        Me.pnlStandards.Controls.Add(Me.ckbGeorgia)
        Me.pnlStandards.Controls.Add(Me.ckbFlorida)
        Me.pnlStandards.Controls.Add(Me.ckbDC)
        Me.pnlStandards.Controls.Add(Me.ckbDelaware)
        Me.pnlStandards.Controls.Add(Me.ckbConnecticut)
        Me.pnlStandards.Controls.Add(Me.ckbColorado)
        Me.pnlStandards.Controls.Add(Me.ckbCalifornia)
        Me.pnlStandards.Controls.Add(Me.ckbArkansas)
        Me.pnlStandards.Controls.Add(Me.ckbArizona)
        Me.pnlStandards.Controls.Add(Me.ckbAlaska)
        Me.pnlStandards.Controls.Add(Me.ckbAlabama)
        Me.pnlStandards.Location = New System.Drawing.Point(5, 7)
        Me.pnlStandards.Name = "pnlStandards"
        Me.pnlStandards.Size = New System.Drawing.Size(780, 332)
        Me.pnlStandards.TabIndex = 0
        '
        'ckbUnitedKingdom
        '
        Me.ckbUnitedKingdom.AutoSize = True
        Me.ckbUnitedKingdom.Enabled = False
        Me.ckbUnitedKingdom.Location = New System.Drawing.Point(625, 258)
        Me.ckbUnitedKingdom.Name = "ckbUnitedKingdom"
        Me.ckbUnitedKingdom.Size = New System.Drawing.Size(101, 17)
        Me.ckbUnitedKingdom.TabIndex = 107
        Me.ckbUnitedKingdom.Text = "United Kingdom"
        Me.ckbUnitedKingdom.UseVisualStyleBackColor = True
        '
        'ckbIreland
        '
        Me.ckbIreland.AutoSize = True
        Me.ckbIreland.Enabled = False
        Me.ckbIreland.Location = New System.Drawing.Point(625, 235)
        Me.ckbIreland.Name = "ckbIreland"
        Me.ckbIreland.Size = New System.Drawing.Size(58, 17)
        Me.ckbIreland.TabIndex = 106
        Me.ckbIreland.Text = "Ireland"
        Me.ckbIreland.UseVisualStyleBackColor = True
        '
        'ckbCanada
        '
        Me.ckbCanada.AutoSize = True
        Me.ckbCanada.Enabled = False
        Me.ckbCanada.Location = New System.Drawing.Point(625, 212)
        Me.ckbCanada.Name = "ckbCanada"
        Me.ckbCanada.Size = New System.Drawing.Size(63, 17)
        Me.ckbCanada.TabIndex = 105
        Me.ckbCanada.Text = "Canada"
        Me.ckbCanada.UseVisualStyleBackColor = True
        '
        'ckbAustralia
        '
        Me.ckbAustralia.AutoSize = True
        Me.ckbAustralia.Enabled = False
        Me.ckbAustralia.Location = New System.Drawing.Point(625, 189)
        Me.ckbAustralia.Name = "ckbAustralia"
        Me.ckbAustralia.Size = New System.Drawing.Size(66, 17)
        Me.ckbAustralia.TabIndex = 104
        Me.ckbAustralia.Text = "Australia"
        Me.ckbAustralia.UseVisualStyleBackColor = True
        '
        'ckbWyoming
        '
        Me.ckbWyoming.AutoSize = True
        Me.ckbWyoming.Enabled = False
        Me.ckbWyoming.Location = New System.Drawing.Point(625, 166)
        Me.ckbWyoming.Name = "ckbWyoming"
        Me.ckbWyoming.Size = New System.Drawing.Size(70, 17)
        Me.ckbWyoming.TabIndex = 103
        Me.ckbWyoming.Text = "Wyoming"
        Me.ckbWyoming.UseVisualStyleBackColor = True
        '
        'ckbWisconsin
        '
        Me.ckbWisconsin.AutoSize = True
        Me.ckbWisconsin.Enabled = False
        Me.ckbWisconsin.Location = New System.Drawing.Point(625, 143)
        Me.ckbWisconsin.Name = "ckbWisconsin"
        Me.ckbWisconsin.Size = New System.Drawing.Size(75, 17)
        Me.ckbWisconsin.TabIndex = 102
        Me.ckbWisconsin.Text = "Wisconsin"
        Me.ckbWisconsin.UseVisualStyleBackColor = True
        '
        'ckbWestVirginia
        '
        Me.ckbWestVirginia.AutoSize = True
        Me.ckbWestVirginia.Enabled = False
        Me.ckbWestVirginia.Location = New System.Drawing.Point(625, 120)
        Me.ckbWestVirginia.Name = "ckbWestVirginia"
        Me.ckbWestVirginia.Size = New System.Drawing.Size(88, 17)
        Me.ckbWestVirginia.TabIndex = 101
        Me.ckbWestVirginia.Text = "West Virginia"
        Me.ckbWestVirginia.UseVisualStyleBackColor = True
        '
        'ckbWashington
        '
        Me.ckbWashington.AutoSize = True
        Me.ckbWashington.Enabled = False
        Me.ckbWashington.Location = New System.Drawing.Point(625, 97)
        Me.ckbWashington.Name = "ckbWashington"
        Me.ckbWashington.Size = New System.Drawing.Size(83, 17)
        Me.ckbWashington.TabIndex = 100
        Me.ckbWashington.Text = "Washington"
        Me.ckbWashington.UseVisualStyleBackColor = True
        '
        'ckbVirginia
        '
        Me.ckbVirginia.AutoSize = True
        Me.ckbVirginia.Enabled = False
        Me.ckbVirginia.Location = New System.Drawing.Point(625, 74)
        Me.ckbVirginia.Name = "ckbVirginia"
        Me.ckbVirginia.Size = New System.Drawing.Size(60, 17)
        Me.ckbVirginia.TabIndex = 99
        Me.ckbVirginia.Text = "Virginia"
        Me.ckbVirginia.UseVisualStyleBackColor = True
        '
        'ckbVermont
        '
        Me.ckbVermont.AutoSize = True
        Me.ckbVermont.Enabled = False
        Me.ckbVermont.Location = New System.Drawing.Point(625, 51)
        Me.ckbVermont.Name = "ckbVermont"
        Me.ckbVermont.Size = New System.Drawing.Size(65, 17)
        Me.ckbVermont.TabIndex = 98
        Me.ckbVermont.Text = "Vermont"
        Me.ckbVermont.UseVisualStyleBackColor = True
        '
        'ckbUtah
        '
        Me.ckbUtah.AutoSize = True
        Me.ckbUtah.Enabled = False
        Me.ckbUtah.Location = New System.Drawing.Point(625, 28)
        Me.ckbUtah.Name = "ckbUtah"
        Me.ckbUtah.Size = New System.Drawing.Size(49, 17)
        Me.ckbUtah.TabIndex = 97
        Me.ckbUtah.Text = "Utah"
        Me.ckbUtah.UseVisualStyleBackColor = True
        '
        'ckbTexas
        '
        Me.ckbTexas.AutoSize = True
        Me.ckbTexas.Enabled = False
        Me.ckbTexas.Location = New System.Drawing.Point(625, 5)
        Me.ckbTexas.Name = "ckbTexas"
        Me.ckbTexas.Size = New System.Drawing.Size(55, 17)
        Me.ckbTexas.TabIndex = 96
        Me.ckbTexas.Text = "Texas"
        Me.ckbTexas.UseVisualStyleBackColor = True
        '
        'ckbTennessee
        '
        Me.ckbTennessee.AutoSize = True
        Me.ckbTennessee.Enabled = False
        Me.ckbTennessee.Location = New System.Drawing.Point(419, 304)
        Me.ckbTennessee.Name = "ckbTennessee"
        Me.ckbTennessee.Size = New System.Drawing.Size(79, 17)
        Me.ckbTennessee.TabIndex = 95
        Me.ckbTennessee.Text = "Tennessee"
        Me.ckbTennessee.UseVisualStyleBackColor = True
        '
        'ckbSouthDakota
        '
        Me.ckbSouthDakota.AutoSize = True
        Me.ckbSouthDakota.Enabled = False
        Me.ckbSouthDakota.Location = New System.Drawing.Point(419, 281)
        Me.ckbSouthDakota.Name = "ckbSouthDakota"
        Me.ckbSouthDakota.Size = New System.Drawing.Size(92, 17)
        Me.ckbSouthDakota.TabIndex = 94
        Me.ckbSouthDakota.Text = "South Dakota"
        Me.ckbSouthDakota.UseVisualStyleBackColor = True
        '
        'ckbSouthCarolina
        '
        Me.ckbSouthCarolina.AutoSize = True
        Me.ckbSouthCarolina.Enabled = False
        Me.ckbSouthCarolina.Location = New System.Drawing.Point(419, 258)
        Me.ckbSouthCarolina.Name = "ckbSouthCarolina"
        Me.ckbSouthCarolina.Size = New System.Drawing.Size(95, 17)
        Me.ckbSouthCarolina.TabIndex = 93
        Me.ckbSouthCarolina.Text = "South Carolina"
        Me.ckbSouthCarolina.UseVisualStyleBackColor = True
        '
        'ckbRhodeIsland
        '
        Me.ckbRhodeIsland.AutoSize = True
        Me.ckbRhodeIsland.Enabled = False
        Me.ckbRhodeIsland.Location = New System.Drawing.Point(419, 235)
        Me.ckbRhodeIsland.Name = "ckbRhodeIsland"
        Me.ckbRhodeIsland.Size = New System.Drawing.Size(89, 17)
        Me.ckbRhodeIsland.TabIndex = 92
        Me.ckbRhodeIsland.Text = "Rhode Island"
        Me.ckbRhodeIsland.UseVisualStyleBackColor = True
        '
        'ckbPennsylvania
        '
        Me.ckbPennsylvania.AutoSize = True
        Me.ckbPennsylvania.Enabled = False
        Me.ckbPennsylvania.Location = New System.Drawing.Point(419, 212)
        Me.ckbPennsylvania.Name = "ckbPennsylvania"
        Me.ckbPennsylvania.Size = New System.Drawing.Size(89, 17)
        Me.ckbPennsylvania.TabIndex = 91
        Me.ckbPennsylvania.Text = "Pennsylvania"
        Me.ckbPennsylvania.UseVisualStyleBackColor = True
        '
        'ckbOregon
        '
        Me.ckbOregon.AutoSize = True
        Me.ckbOregon.Enabled = False
        Me.ckbOregon.Location = New System.Drawing.Point(419, 189)
        Me.ckbOregon.Name = "ckbOregon"
        Me.ckbOregon.Size = New System.Drawing.Size(61, 17)
        Me.ckbOregon.TabIndex = 90
        Me.ckbOregon.Text = "Oregon"
        Me.ckbOregon.UseVisualStyleBackColor = True
        '
        'ckbOklahoma
        '
        Me.ckbOklahoma.AutoSize = True
        Me.ckbOklahoma.Enabled = False
        Me.ckbOklahoma.Location = New System.Drawing.Point(419, 166)
        Me.ckbOklahoma.Name = "ckbOklahoma"
        Me.ckbOklahoma.Size = New System.Drawing.Size(74, 17)
        Me.ckbOklahoma.TabIndex = 89
        Me.ckbOklahoma.Text = "Oklahoma"
        Me.ckbOklahoma.UseVisualStyleBackColor = True
        '
        'ckbOhio
        '
        Me.ckbOhio.AutoSize = True
        Me.ckbOhio.Enabled = False
        Me.ckbOhio.Location = New System.Drawing.Point(419, 143)
        Me.ckbOhio.Name = "ckbOhio"
        Me.ckbOhio.Size = New System.Drawing.Size(48, 17)
        Me.ckbOhio.TabIndex = 88
        Me.ckbOhio.Text = "Ohio"
        Me.ckbOhio.UseVisualStyleBackColor = True
        '
        'ckbNorthDakota
        '
        Me.ckbNorthDakota.AutoSize = True
        Me.ckbNorthDakota.Enabled = False
        Me.ckbNorthDakota.Location = New System.Drawing.Point(419, 120)
        Me.ckbNorthDakota.Name = "ckbNorthDakota"
        Me.ckbNorthDakota.Size = New System.Drawing.Size(90, 17)
        Me.ckbNorthDakota.TabIndex = 87
        Me.ckbNorthDakota.Text = "North Dakota"
        Me.ckbNorthDakota.UseVisualStyleBackColor = True
        '
        'ckbNorthCarolina
        '
        Me.ckbNorthCarolina.AutoSize = True
        Me.ckbNorthCarolina.Enabled = False
        Me.ckbNorthCarolina.Location = New System.Drawing.Point(419, 97)
        Me.ckbNorthCarolina.Name = "ckbNorthCarolina"
        Me.ckbNorthCarolina.Size = New System.Drawing.Size(93, 17)
        Me.ckbNorthCarolina.TabIndex = 86
        Me.ckbNorthCarolina.Text = "North Carolina"
        Me.ckbNorthCarolina.UseVisualStyleBackColor = True
        '
        'ckbNewYork
        '
        Me.ckbNewYork.AutoSize = True
        Me.ckbNewYork.Enabled = False
        Me.ckbNewYork.Location = New System.Drawing.Point(419, 74)
        Me.ckbNewYork.Name = "ckbNewYork"
        Me.ckbNewYork.Size = New System.Drawing.Size(73, 17)
        Me.ckbNewYork.TabIndex = 85
        Me.ckbNewYork.Text = "New York"
        Me.ckbNewYork.UseVisualStyleBackColor = True
        '
        'ckbNewMexico
        '
        Me.ckbNewMexico.AutoSize = True
        Me.ckbNewMexico.Enabled = False
        Me.ckbNewMexico.Location = New System.Drawing.Point(419, 51)
        Me.ckbNewMexico.Name = "ckbNewMexico"
        Me.ckbNewMexico.Size = New System.Drawing.Size(85, 17)
        Me.ckbNewMexico.TabIndex = 84
        Me.ckbNewMexico.Text = "New Mexico"
        Me.ckbNewMexico.UseVisualStyleBackColor = True
        '
        'ckbNewJersey
        '
        Me.ckbNewJersey.AutoSize = True
        Me.ckbNewJersey.Enabled = False
        Me.ckbNewJersey.Location = New System.Drawing.Point(419, 28)
        Me.ckbNewJersey.Name = "ckbNewJersey"
        Me.ckbNewJersey.Size = New System.Drawing.Size(81, 17)
        Me.ckbNewJersey.TabIndex = 83
        Me.ckbNewJersey.Text = "New Jersey"
        Me.ckbNewJersey.UseVisualStyleBackColor = True
        '
        'ckbNewHampshire
        '
        Me.ckbNewHampshire.AutoSize = True
        Me.ckbNewHampshire.Enabled = False
        Me.ckbNewHampshire.Location = New System.Drawing.Point(419, 5)
        Me.ckbNewHampshire.Name = "ckbNewHampshire"
        Me.ckbNewHampshire.Size = New System.Drawing.Size(101, 17)
        Me.ckbNewHampshire.TabIndex = 82
        Me.ckbNewHampshire.Text = "New Hampshire"
        Me.ckbNewHampshire.UseVisualStyleBackColor = True
        '
        'ckbNevada
        '
        Me.ckbNevada.AutoSize = True
        Me.ckbNevada.Enabled = False
        Me.ckbNevada.Location = New System.Drawing.Point(213, 304)
        Me.ckbNevada.Name = "ckbNevada"
        Me.ckbNevada.Size = New System.Drawing.Size(64, 17)
        Me.ckbNevada.TabIndex = 81
        Me.ckbNevada.Text = "Nevada"
        Me.ckbNevada.UseVisualStyleBackColor = True
        '
        'ckbNebraska
        '
        Me.ckbNebraska.AutoSize = True
        Me.ckbNebraska.Enabled = False
        Me.ckbNebraska.Location = New System.Drawing.Point(213, 281)
        Me.ckbNebraska.Name = "ckbNebraska"
        Me.ckbNebraska.Size = New System.Drawing.Size(72, 17)
        Me.ckbNebraska.TabIndex = 80
        Me.ckbNebraska.Text = "Nebraska"
        Me.ckbNebraska.UseVisualStyleBackColor = True
        '
        'ckbMontana
        '
        Me.ckbMontana.AutoSize = True
        Me.ckbMontana.Enabled = False
        Me.ckbMontana.Location = New System.Drawing.Point(213, 258)
        Me.ckbMontana.Name = "ckbMontana"
        Me.ckbMontana.Size = New System.Drawing.Size(68, 17)
        Me.ckbMontana.TabIndex = 79
        Me.ckbMontana.Text = "Montana"
        Me.ckbMontana.UseVisualStyleBackColor = True
        '
        'ckbMissouri
        '
        Me.ckbMissouri.AutoSize = True
        Me.ckbMissouri.Enabled = False
        Me.ckbMissouri.Location = New System.Drawing.Point(213, 235)
        Me.ckbMissouri.Name = "ckbMissouri"
        Me.ckbMissouri.Size = New System.Drawing.Size(64, 17)
        Me.ckbMissouri.TabIndex = 78
        Me.ckbMissouri.Text = "Missouri"
        Me.ckbMissouri.UseVisualStyleBackColor = True
        '
        'ckbMississippi
        '
        Me.ckbMississippi.AutoSize = True
        Me.ckbMississippi.Enabled = False
        Me.ckbMississippi.Location = New System.Drawing.Point(213, 212)
        Me.ckbMississippi.Name = "ckbMississippi"
        Me.ckbMississippi.Size = New System.Drawing.Size(75, 17)
        Me.ckbMississippi.TabIndex = 77
        Me.ckbMississippi.Text = "Mississippi"
        Me.ckbMississippi.UseVisualStyleBackColor = True
        '
        'ckbMinnesota
        '
        Me.ckbMinnesota.AutoSize = True
        Me.ckbMinnesota.Enabled = False
        Me.ckbMinnesota.Location = New System.Drawing.Point(213, 189)
        Me.ckbMinnesota.Name = "ckbMinnesota"
        Me.ckbMinnesota.Size = New System.Drawing.Size(75, 17)
        Me.ckbMinnesota.TabIndex = 76
        Me.ckbMinnesota.Text = "Minnesota"
        Me.ckbMinnesota.UseVisualStyleBackColor = True
        '
        'ckbMichigan
        '
        Me.ckbMichigan.AutoSize = True
        Me.ckbMichigan.Enabled = False
        Me.ckbMichigan.Location = New System.Drawing.Point(213, 166)
        Me.ckbMichigan.Name = "ckbMichigan"
        Me.ckbMichigan.Size = New System.Drawing.Size(69, 17)
        Me.ckbMichigan.TabIndex = 75
        Me.ckbMichigan.Text = "Michigan"
        Me.ckbMichigan.UseVisualStyleBackColor = True
        '
        'ckbMassachusetts
        '
        Me.ckbMassachusetts.AutoSize = True
        Me.ckbMassachusetts.Enabled = False
        Me.ckbMassachusetts.Location = New System.Drawing.Point(213, 143)
        Me.ckbMassachusetts.Name = "ckbMassachusetts"
        Me.ckbMassachusetts.Size = New System.Drawing.Size(97, 17)
        Me.ckbMassachusetts.TabIndex = 74
        Me.ckbMassachusetts.Text = "Massachusetts"
        Me.ckbMassachusetts.UseVisualStyleBackColor = True
        '
        'ckbMaryland
        '
        Me.ckbMaryland.AutoSize = True
        Me.ckbMaryland.Enabled = False
        Me.ckbMaryland.Location = New System.Drawing.Point(213, 120)
        Me.ckbMaryland.Name = "ckbMaryland"
        Me.ckbMaryland.Size = New System.Drawing.Size(69, 17)
        Me.ckbMaryland.TabIndex = 73
        Me.ckbMaryland.Text = "Maryland"
        Me.ckbMaryland.UseVisualStyleBackColor = True
        '
        'ckbMaine
        '
        Me.ckbMaine.AutoSize = True
        Me.ckbMaine.Enabled = False
        Me.ckbMaine.Location = New System.Drawing.Point(213, 97)
        Me.ckbMaine.Name = "ckbMaine"
        Me.ckbMaine.Size = New System.Drawing.Size(55, 17)
        Me.ckbMaine.TabIndex = 72
        Me.ckbMaine.Text = "Maine"
        Me.ckbMaine.UseVisualStyleBackColor = True
        '
        'ckbLouisiana
        '
        Me.ckbLouisiana.AutoSize = True
        Me.ckbLouisiana.Enabled = False
        Me.ckbLouisiana.Location = New System.Drawing.Point(213, 74)
        Me.ckbLouisiana.Name = "ckbLouisiana"
        Me.ckbLouisiana.Size = New System.Drawing.Size(71, 17)
        Me.ckbLouisiana.TabIndex = 71
        Me.ckbLouisiana.Text = "Louisiana"
        Me.ckbLouisiana.UseVisualStyleBackColor = True
        '
        'ckbKentucky
        '
        Me.ckbKentucky.AutoSize = True
        Me.ckbKentucky.Enabled = False
        Me.ckbKentucky.Location = New System.Drawing.Point(213, 51)
        Me.ckbKentucky.Name = "ckbKentucky"
        Me.ckbKentucky.Size = New System.Drawing.Size(71, 17)
        Me.ckbKentucky.TabIndex = 70
        Me.ckbKentucky.Text = "Kentucky"
        Me.ckbKentucky.UseVisualStyleBackColor = True
        '
        'ckbKansas
        '
        Me.ckbKansas.AutoSize = True
        Me.ckbKansas.Enabled = False
        Me.ckbKansas.Location = New System.Drawing.Point(213, 28)
        Me.ckbKansas.Name = "ckbKansas"
        Me.ckbKansas.Size = New System.Drawing.Size(61, 17)
        Me.ckbKansas.TabIndex = 69
        Me.ckbKansas.Text = "Kansas"
        Me.ckbKansas.UseVisualStyleBackColor = True
        '
        'ckbIndiana
        '
        Me.ckbIndiana.AutoSize = True
        Me.ckbIndiana.Enabled = False
        Me.ckbIndiana.Location = New System.Drawing.Point(213, 5)
        Me.ckbIndiana.Name = "ckbIndiana"
        Me.ckbIndiana.Size = New System.Drawing.Size(61, 17)
        Me.ckbIndiana.TabIndex = 68
        Me.ckbIndiana.Text = "Indiana"
        Me.ckbIndiana.UseVisualStyleBackColor = True
        '
        'ckbIllinois
        '
        Me.ckbIllinois.AutoSize = True
        Me.ckbIllinois.Enabled = False
        Me.ckbIllinois.Location = New System.Drawing.Point(7, 304)
        Me.ckbIllinois.Name = "ckbIllinois"
        Me.ckbIllinois.Size = New System.Drawing.Size(54, 17)
        Me.ckbIllinois.TabIndex = 67
        Me.ckbIllinois.Text = "Illinois"
        Me.ckbIllinois.UseVisualStyleBackColor = True
        '
        'ckbIdaho
        '
        Me.ckbIdaho.AutoSize = True
        Me.ckbIdaho.Enabled = False
        Me.ckbIdaho.Location = New System.Drawing.Point(7, 281)
        Me.ckbIdaho.Name = "ckbIdaho"
        Me.ckbIdaho.Size = New System.Drawing.Size(53, 17)
        Me.ckbIdaho.TabIndex = 66
        Me.ckbIdaho.Text = "Idaho"
        Me.ckbIdaho.UseVisualStyleBackColor = True
        '
        'ckbHawaii
        '
        Me.ckbHawaii.AutoSize = True
        Me.ckbHawaii.Enabled = False
        Me.ckbHawaii.Location = New System.Drawing.Point(7, 258)
        Me.ckbHawaii.Name = "ckbHawaii"
        Me.ckbHawaii.Size = New System.Drawing.Size(58, 17)
        Me.ckbHawaii.TabIndex = 65
        Me.ckbHawaii.Text = "Hawaii"
        Me.ckbHawaii.UseVisualStyleBackColor = True
        '
        'ckbGeorgia
        '
        Me.ckbGeorgia.AutoSize = True
        Me.ckbGeorgia.Enabled = False
        Me.ckbGeorgia.Location = New System.Drawing.Point(7, 235)
        Me.ckbGeorgia.Name = "ckbGeorgia"
        Me.ckbGeorgia.Size = New System.Drawing.Size(63, 17)
        Me.ckbGeorgia.TabIndex = 64
        Me.ckbGeorgia.Text = "Georgia"
        Me.ckbGeorgia.UseVisualStyleBackColor = True
        '
        'ckbFlorida
        '
        Me.ckbFlorida.AutoSize = True
        Me.ckbFlorida.Enabled = False
        Me.ckbFlorida.Location = New System.Drawing.Point(7, 212)
        Me.ckbFlorida.Name = "ckbFlorida"
        Me.ckbFlorida.Size = New System.Drawing.Size(57, 17)
        Me.ckbFlorida.TabIndex = 63
        Me.ckbFlorida.Text = "Florida"
        Me.ckbFlorida.UseVisualStyleBackColor = True
        '
        'ckbDC
        '
        Me.ckbDC.AutoSize = True
        Me.ckbDC.Enabled = False
        Me.ckbDC.Location = New System.Drawing.Point(7, 189)
        Me.ckbDC.Name = "ckbDC"
        Me.ckbDC.Size = New System.Drawing.Size(116, 17)
        Me.ckbDC.TabIndex = 62
        Me.ckbDC.Text = "District of Columbia"
        Me.ckbDC.UseVisualStyleBackColor = True
        '
        'ckbDelaware
        '
        Me.ckbDelaware.AutoSize = True
        Me.ckbDelaware.Enabled = False
        Me.ckbDelaware.Location = New System.Drawing.Point(7, 166)
        Me.ckbDelaware.Name = "ckbDelaware"
        Me.ckbDelaware.Size = New System.Drawing.Size(71, 17)
        Me.ckbDelaware.TabIndex = 61
        Me.ckbDelaware.Text = "Delaware"
        Me.ckbDelaware.UseVisualStyleBackColor = True
        '
        'ckbConnecticut
        '
        Me.ckbConnecticut.AutoSize = True
        Me.ckbConnecticut.Enabled = False
        Me.ckbConnecticut.Location = New System.Drawing.Point(7, 143)
        Me.ckbConnecticut.Name = "ckbConnecticut"
        Me.ckbConnecticut.Size = New System.Drawing.Size(83, 17)
        Me.ckbConnecticut.TabIndex = 60
        Me.ckbConnecticut.Text = "Connecticut"
        Me.ckbConnecticut.UseVisualStyleBackColor = True
        '
        'ckbColorado
        '
        Me.ckbColorado.AutoSize = True
        Me.ckbColorado.Enabled = False
        Me.ckbColorado.Location = New System.Drawing.Point(7, 120)
        Me.ckbColorado.Name = "ckbColorado"
        Me.ckbColorado.Size = New System.Drawing.Size(68, 17)
        Me.ckbColorado.TabIndex = 59
        Me.ckbColorado.Text = "Colorado"
        Me.ckbColorado.UseVisualStyleBackColor = True
        '
        'ckbCalifornia
        '
        Me.ckbCalifornia.AutoSize = True
        Me.ckbCalifornia.Enabled = False
        Me.ckbCalifornia.Location = New System.Drawing.Point(7, 97)
        Me.ckbCalifornia.Name = "ckbCalifornia"
        Me.ckbCalifornia.Size = New System.Drawing.Size(69, 17)
        Me.ckbCalifornia.TabIndex = 58
        Me.ckbCalifornia.Text = "California"
        Me.ckbCalifornia.UseVisualStyleBackColor = True
        '
        'ckbArkansas
        '
        Me.ckbArkansas.AutoSize = True
        Me.ckbArkansas.Enabled = False
        Me.ckbArkansas.Location = New System.Drawing.Point(7, 74)
        Me.ckbArkansas.Name = "ckbArkansas"
        Me.ckbArkansas.Size = New System.Drawing.Size(70, 17)
        Me.ckbArkansas.TabIndex = 57
        Me.ckbArkansas.Text = "Arkansas"
        Me.ckbArkansas.UseVisualStyleBackColor = True
        '
        'ckbArizona
        '
        Me.ckbArizona.AutoSize = True
        Me.ckbArizona.Enabled = False
        Me.ckbArizona.Location = New System.Drawing.Point(7, 51)
        Me.ckbArizona.Name = "ckbArizona"
        Me.ckbArizona.Size = New System.Drawing.Size(61, 17)
        Me.ckbArizona.TabIndex = 56
        Me.ckbArizona.Text = "Arizona"
        Me.ckbArizona.UseVisualStyleBackColor = True
        '
        'ckbAlaska
        '
        Me.ckbAlaska.AutoSize = True
        Me.ckbAlaska.Enabled = False
        Me.ckbAlaska.Location = New System.Drawing.Point(7, 28)
        Me.ckbAlaska.Name = "ckbAlaska"
        Me.ckbAlaska.Size = New System.Drawing.Size(58, 17)
        Me.ckbAlaska.TabIndex = 55
        Me.ckbAlaska.Text = "Alaska"
        Me.ckbAlaska.UseVisualStyleBackColor = True
        '
        'ckbAlabama
        '
        Me.ckbAlabama.AutoSize = True
        Me.ckbAlabama.Enabled = False
        Me.ckbAlabama.Location = New System.Drawing.Point(7, 5)
        Me.ckbAlabama.Name = "ckbAlabama"
        Me.ckbAlabama.Size = New System.Drawing.Size(67, 17)
        Me.ckbAlabama.TabIndex = 54
        Me.ckbAlabama.Text = "Alabama"
        Me.ckbAlabama.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.oProgressbar)
        Me.Panel1.Controls.Add(Me.btnDeselectAll)
        Me.Panel1.Controls.Add(Me.btnSelectAll)
        Me.Panel1.Controls.Add(Me.btnDone)
        Me.Panel1.Location = New System.Drawing.Point(5, 345)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 47)
        Me.Panel1.TabIndex = 1
        '
        'oProgressbar
        '
        Me.oProgressbar.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.oProgressbar.Location = New System.Drawing.Point(204, 16)
        Me.oProgressbar.Name = "oProgressbar"
        Me.oProgressbar.Size = New System.Drawing.Size(436, 19)
        Me.oProgressbar.Step = 1
        Me.oProgressbar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.oProgressbar.TabIndex = 3
        '
        'btnDeselectAll
        '
        Me.btnDeselectAll.Location = New System.Drawing.Point(88, 13)
        Me.btnDeselectAll.Name = "btnDeselectAll"
        Me.btnDeselectAll.Size = New System.Drawing.Size(75, 25)
        Me.btnDeselectAll.TabIndex = 2
        Me.btnDeselectAll.Text = "Deselect All"
        Me.btnDeselectAll.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(7, 13)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(75, 25)
        Me.btnSelectAll.TabIndex = 1
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnDone
        '
        Me.btnDone.Location = New System.Drawing.Point(680, 13)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(75, 25)
        Me.btnDone.TabIndex = 0
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'StandardsSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(789, 409)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlStandards)
        Me.DrawDarkGradient = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(795, 435)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(795, 435)
        Me.Name = "StandardsSelection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Standards Selection"
        Me.pnlStandards.ResumeLayout(False)
        Me.pnlStandards.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlStandards As System.Windows.Forms.Panel
    Friend WithEvents ckbUnitedKingdom As System.Windows.Forms.CheckBox
    Friend WithEvents ckbIreland As System.Windows.Forms.CheckBox
    Friend WithEvents ckbCanada As System.Windows.Forms.CheckBox
    Friend WithEvents ckbAustralia As System.Windows.Forms.CheckBox
    Friend WithEvents ckbWyoming As System.Windows.Forms.CheckBox
    Friend WithEvents ckbWisconsin As System.Windows.Forms.CheckBox
    Friend WithEvents ckbWestVirginia As System.Windows.Forms.CheckBox
    Friend WithEvents ckbWashington As System.Windows.Forms.CheckBox
    Friend WithEvents ckbVirginia As System.Windows.Forms.CheckBox
    Friend WithEvents ckbVermont As System.Windows.Forms.CheckBox
    Friend WithEvents ckbUtah As System.Windows.Forms.CheckBox
    Friend WithEvents ckbTexas As System.Windows.Forms.CheckBox
    Friend WithEvents ckbTennessee As System.Windows.Forms.CheckBox
    Friend WithEvents ckbSouthDakota As System.Windows.Forms.CheckBox
    Friend WithEvents ckbSouthCarolina As System.Windows.Forms.CheckBox
    Friend WithEvents ckbRhodeIsland As System.Windows.Forms.CheckBox
    Friend WithEvents ckbPennsylvania As System.Windows.Forms.CheckBox
    Friend WithEvents ckbOregon As System.Windows.Forms.CheckBox
    Friend WithEvents ckbOklahoma As System.Windows.Forms.CheckBox
    Friend WithEvents ckbOhio As System.Windows.Forms.CheckBox
    Friend WithEvents ckbNorthDakota As System.Windows.Forms.CheckBox
    Friend WithEvents ckbNorthCarolina As System.Windows.Forms.CheckBox
    Friend WithEvents ckbNewYork As System.Windows.Forms.CheckBox
    Friend WithEvents ckbNewMexico As System.Windows.Forms.CheckBox
    Friend WithEvents ckbNewJersey As System.Windows.Forms.CheckBox
    Friend WithEvents ckbNewHampshire As System.Windows.Forms.CheckBox
    Friend WithEvents ckbNevada As System.Windows.Forms.CheckBox
    Friend WithEvents ckbNebraska As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMontana As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMissouri As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMississippi As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMinnesota As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMichigan As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMassachusetts As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMaryland As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMaine As System.Windows.Forms.CheckBox
    Friend WithEvents ckbLouisiana As System.Windows.Forms.CheckBox
    Friend WithEvents ckbKentucky As System.Windows.Forms.CheckBox
    Friend WithEvents ckbKansas As System.Windows.Forms.CheckBox
    Friend WithEvents ckbIndiana As System.Windows.Forms.CheckBox
    Friend WithEvents ckbIllinois As System.Windows.Forms.CheckBox
    Friend WithEvents ckbIdaho As System.Windows.Forms.CheckBox
    Friend WithEvents ckbHawaii As System.Windows.Forms.CheckBox
    Friend WithEvents ckbGeorgia As System.Windows.Forms.CheckBox
    Friend WithEvents ckbFlorida As System.Windows.Forms.CheckBox
    Friend WithEvents ckbDC As System.Windows.Forms.CheckBox
    Friend WithEvents ckbDelaware As System.Windows.Forms.CheckBox
    Friend WithEvents ckbConnecticut As System.Windows.Forms.CheckBox
    Friend WithEvents ckbColorado As System.Windows.Forms.CheckBox
    Friend WithEvents ckbCalifornia As System.Windows.Forms.CheckBox
    Friend WithEvents ckbArkansas As System.Windows.Forms.CheckBox
    Friend WithEvents ckbArizona As System.Windows.Forms.CheckBox
    Friend WithEvents ckbAlaska As System.Windows.Forms.CheckBox
    Friend WithEvents ckbAlabama As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents btnDeselectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents oProgressbar As System.Windows.Forms.ProgressBar
End Class
