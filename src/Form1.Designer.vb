<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox_Dem = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox_DEMFile = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox_Dem_br_Lat = New System.Windows.Forms.TextBox
        Me.TextBox_Dem_br_Lon = New System.Windows.Forms.TextBox
        Me.Button_ClearDem = New System.Windows.Forms.Button
        Me.TextBox_Dem_ul_Lat = New System.Windows.Forms.TextBox
        Me.TextBox_Dem_ul_Lon = New System.Windows.Forms.TextBox
        Me.Button_LoadDem = New System.Windows.Forms.Button
        Me.GroupBox_Markers = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBox_MarkerName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox_TotalMarkers = New System.Windows.Forms.TextBox
        Me.Button_ClearMarkers = New System.Windows.Forms.Button
        Me.Label_Ylr = New System.Windows.Forms.Label
        Me.Label_Xlr = New System.Windows.Forms.Label
        Me.TextBox_Ylr = New System.Windows.Forms.TextBox
        Me.TextBox_Xlr = New System.Windows.Forms.TextBox
        Me.TextBox_Yul = New System.Windows.Forms.TextBox
        Me.Label_Yul = New System.Windows.Forms.Label
        Me.Label_Xul = New System.Windows.Forms.Label
        Me.TextBox_Xul = New System.Windows.Forms.TextBox
        Me.Button_AddMarkers = New System.Windows.Forms.Button
        Me.GroupBox_Tiles = New System.Windows.Forms.GroupBox
        Me.Button_CancelCreateTiles = New System.Windows.Forms.Button
        Me.CheckBox_Overwrite = New System.Windows.Forms.CheckBox
        Me.Button_CreateTiles = New System.Windows.Forms.Button
        Me.NumericUpDown_Range = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox_StartLat = New System.Windows.Forms.TextBox
        Me.TextBox_StartLon = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox_TotalTiles = New System.Windows.Forms.TextBox
        Me.Label_Range = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextBox_Ylr_bound = New System.Windows.Forms.TextBox
        Me.TextBox_Xlr_bound = New System.Windows.Forms.TextBox
        Me.TextBox_Yul_bound = New System.Windows.Forms.TextBox
        Me.TextBox_Xul_bound = New System.Windows.Forms.TextBox
        Me.GroupBox_Bounds = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnableLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisableLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompressTilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DontCompressTilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RegisterReDemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox_Start = New System.Windows.Forms.GroupBox
        Me.GroupBox_Dem.SuspendLayout()
        Me.GroupBox_Markers.SuspendLayout()
        Me.GroupBox_Tiles.SuspendLayout()
        CType(Me.NumericUpDown_Range, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Bounds.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox_Start.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_Dem
        '
        Me.GroupBox_Dem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Dem.Controls.Add(Me.Label15)
        Me.GroupBox_Dem.Controls.Add(Me.Label10)
        Me.GroupBox_Dem.Controls.Add(Me.TextBox_DEMFile)
        Me.GroupBox_Dem.Controls.Add(Me.Label11)
        Me.GroupBox_Dem.Controls.Add(Me.Label12)
        Me.GroupBox_Dem.Controls.Add(Me.Label13)
        Me.GroupBox_Dem.Controls.Add(Me.TextBox_Dem_br_Lat)
        Me.GroupBox_Dem.Controls.Add(Me.TextBox_Dem_br_Lon)
        Me.GroupBox_Dem.Controls.Add(Me.Button_ClearDem)
        Me.GroupBox_Dem.Controls.Add(Me.TextBox_Dem_ul_Lat)
        Me.GroupBox_Dem.Controls.Add(Me.TextBox_Dem_ul_Lon)
        Me.GroupBox_Dem.Controls.Add(Me.Button_LoadDem)
        Me.GroupBox_Dem.Enabled = False
        Me.GroupBox_Dem.Location = New System.Drawing.Point(3, 306)
        Me.GroupBox_Dem.Name = "GroupBox_Dem"
        Me.GroupBox_Dem.Size = New System.Drawing.Size(340, 124)
        Me.GroupBox_Dem.TabIndex = 0
        Me.GroupBox_Dem.TabStop = False
        Me.GroupBox_Dem.Text = "4 - DEM"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(5, 99)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(50, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "DEM File"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(173, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "Bot. Lat."
        '
        'TextBox_DEMFile
        '
        Me.TextBox_DEMFile.Location = New System.Drawing.Point(72, 96)
        Me.TextBox_DEMFile.Name = "TextBox_DEMFile"
        Me.TextBox_DEMFile.ReadOnly = True
        Me.TextBox_DEMFile.Size = New System.Drawing.Size(255, 20)
        Me.TextBox_DEMFile.TabIndex = 22
        Me.TextBox_DEMFile.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_DEMFile, "DEM File in use.")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(5, 73)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Rgt. Lon."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(172, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Top Lat."
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(5, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Left Lon."
        '
        'TextBox_Dem_br_Lat
        '
        Me.TextBox_Dem_br_Lat.Location = New System.Drawing.Point(225, 70)
        Me.TextBox_Dem_br_Lat.Name = "TextBox_Dem_br_Lat"
        Me.TextBox_Dem_br_Lat.ReadOnly = True
        Me.TextBox_Dem_br_Lat.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Dem_br_Lat.TabIndex = 19
        Me.TextBox_Dem_br_Lat.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Dem_br_Lat, "Bottom Latitude.")
        '
        'TextBox_Dem_br_Lon
        '
        Me.TextBox_Dem_br_Lon.Location = New System.Drawing.Point(58, 69)
        Me.TextBox_Dem_br_Lon.Name = "TextBox_Dem_br_Lon"
        Me.TextBox_Dem_br_Lon.ReadOnly = True
        Me.TextBox_Dem_br_Lon.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Dem_br_Lon.TabIndex = 16
        Me.TextBox_Dem_br_Lon.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Dem_br_Lon, "Right Longitude.")
        '
        'Button_ClearDem
        '
        Me.Button_ClearDem.Enabled = False
        Me.Button_ClearDem.Location = New System.Drawing.Point(96, 17)
        Me.Button_ClearDem.Name = "Button_ClearDem"
        Me.Button_ClearDem.Size = New System.Drawing.Size(64, 20)
        Me.Button_ClearDem.TabIndex = 6
        Me.Button_ClearDem.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.Button_ClearDem, "Clear DEM.")
        Me.Button_ClearDem.UseVisualStyleBackColor = True
        '
        'TextBox_Dem_ul_Lat
        '
        Me.TextBox_Dem_ul_Lat.Location = New System.Drawing.Point(225, 43)
        Me.TextBox_Dem_ul_Lat.Name = "TextBox_Dem_ul_Lat"
        Me.TextBox_Dem_ul_Lat.ReadOnly = True
        Me.TextBox_Dem_ul_Lat.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Dem_ul_Lat.TabIndex = 13
        Me.TextBox_Dem_ul_Lat.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Dem_ul_Lat, "Top Latitude.")
        '
        'TextBox_Dem_ul_Lon
        '
        Me.TextBox_Dem_ul_Lon.Location = New System.Drawing.Point(58, 43)
        Me.TextBox_Dem_ul_Lon.Name = "TextBox_Dem_ul_Lon"
        Me.TextBox_Dem_ul_Lon.ReadOnly = True
        Me.TextBox_Dem_ul_Lon.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Dem_ul_Lon.TabIndex = 10
        Me.TextBox_Dem_ul_Lon.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Dem_ul_Lon, "Left Longitude.")
        '
        'Button_LoadDem
        '
        Me.Button_LoadDem.Location = New System.Drawing.Point(6, 17)
        Me.Button_LoadDem.Name = "Button_LoadDem"
        Me.Button_LoadDem.Size = New System.Drawing.Size(64, 20)
        Me.Button_LoadDem.TabIndex = 5
        Me.Button_LoadDem.Text = "Load"
        Me.ToolTip1.SetToolTip(Me.Button_LoadDem, "Load a DEM.")
        Me.Button_LoadDem.UseVisualStyleBackColor = True
        '
        'GroupBox_Markers
        '
        Me.GroupBox_Markers.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Markers.Controls.Add(Me.Label14)
        Me.GroupBox_Markers.Controls.Add(Me.TextBox_MarkerName)
        Me.GroupBox_Markers.Controls.Add(Me.Label3)
        Me.GroupBox_Markers.Controls.Add(Me.TextBox_TotalMarkers)
        Me.GroupBox_Markers.Controls.Add(Me.Button_ClearMarkers)
        Me.GroupBox_Markers.Controls.Add(Me.Label_Ylr)
        Me.GroupBox_Markers.Controls.Add(Me.Label_Xlr)
        Me.GroupBox_Markers.Controls.Add(Me.TextBox_Ylr)
        Me.GroupBox_Markers.Controls.Add(Me.TextBox_Xlr)
        Me.GroupBox_Markers.Controls.Add(Me.TextBox_Yul)
        Me.GroupBox_Markers.Controls.Add(Me.Label_Yul)
        Me.GroupBox_Markers.Controls.Add(Me.Label_Xul)
        Me.GroupBox_Markers.Controls.Add(Me.TextBox_Xul)
        Me.GroupBox_Markers.Controls.Add(Me.Button_AddMarkers)
        Me.GroupBox_Markers.Location = New System.Drawing.Point(3, 73)
        Me.GroupBox_Markers.Name = "GroupBox_Markers"
        Me.GroupBox_Markers.Size = New System.Drawing.Size(340, 122)
        Me.GroupBox_Markers.TabIndex = 3
        Me.GroupBox_Markers.TabStop = False
        Me.GroupBox_Markers.Text = "2 - Markers"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 95)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(59, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "Marker File"
        '
        'TextBox_MarkerName
        '
        Me.TextBox_MarkerName.Location = New System.Drawing.Point(72, 92)
        Me.TextBox_MarkerName.Name = "TextBox_MarkerName"
        Me.TextBox_MarkerName.ReadOnly = True
        Me.TextBox_MarkerName.Size = New System.Drawing.Size(255, 20)
        Me.TextBox_MarkerName.TabIndex = 20
        Me.TextBox_MarkerName.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_MarkerName, "Marker File in use.")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(181, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Total Markers"
        '
        'TextBox_TotalMarkers
        '
        Me.TextBox_TotalMarkers.Location = New System.Drawing.Point(259, 14)
        Me.TextBox_TotalMarkers.Name = "TextBox_TotalMarkers"
        Me.TextBox_TotalMarkers.ReadOnly = True
        Me.TextBox_TotalMarkers.Size = New System.Drawing.Size(68, 20)
        Me.TextBox_TotalMarkers.TabIndex = 18
        Me.TextBox_TotalMarkers.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_TotalMarkers, "Total number of Markers.")
        '
        'Button_ClearMarkers
        '
        Me.Button_ClearMarkers.Enabled = False
        Me.Button_ClearMarkers.Location = New System.Drawing.Point(96, 17)
        Me.Button_ClearMarkers.Name = "Button_ClearMarkers"
        Me.Button_ClearMarkers.Size = New System.Drawing.Size(64, 20)
        Me.Button_ClearMarkers.TabIndex = 3
        Me.Button_ClearMarkers.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.Button_ClearMarkers, "Clear markers.")
        Me.Button_ClearMarkers.UseVisualStyleBackColor = True
        '
        'Label_Ylr
        '
        Me.Label_Ylr.AutoSize = True
        Me.Label_Ylr.Location = New System.Drawing.Point(173, 69)
        Me.Label_Ylr.Name = "Label_Ylr"
        Me.Label_Ylr.Size = New System.Drawing.Size(47, 13)
        Me.Label_Ylr.TabIndex = 13
        Me.Label_Ylr.Text = "Bot. Lat."
        '
        'Label_Xlr
        '
        Me.Label_Xlr.AutoSize = True
        Me.Label_Xlr.Location = New System.Drawing.Point(5, 69)
        Me.Label_Xlr.Name = "Label_Xlr"
        Me.Label_Xlr.Size = New System.Drawing.Size(51, 13)
        Me.Label_Xlr.TabIndex = 12
        Me.Label_Xlr.Text = "Rgt. Lon."
        '
        'TextBox_Ylr
        '
        Me.TextBox_Ylr.Location = New System.Drawing.Point(225, 66)
        Me.TextBox_Ylr.Name = "TextBox_Ylr"
        Me.TextBox_Ylr.ReadOnly = True
        Me.TextBox_Ylr.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Ylr.TabIndex = 11
        Me.TextBox_Ylr.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Ylr, "Bottom Latitude.")
        '
        'TextBox_Xlr
        '
        Me.TextBox_Xlr.Location = New System.Drawing.Point(58, 66)
        Me.TextBox_Xlr.Name = "TextBox_Xlr"
        Me.TextBox_Xlr.ReadOnly = True
        Me.TextBox_Xlr.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Xlr.TabIndex = 10
        Me.TextBox_Xlr.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Xlr, "Right Longitude.")
        '
        'TextBox_Yul
        '
        Me.TextBox_Yul.Location = New System.Drawing.Point(225, 40)
        Me.TextBox_Yul.Name = "TextBox_Yul"
        Me.TextBox_Yul.ReadOnly = True
        Me.TextBox_Yul.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Yul.TabIndex = 9
        Me.TextBox_Yul.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Yul, "Top Latitude.")
        '
        'Label_Yul
        '
        Me.Label_Yul.AutoSize = True
        Me.Label_Yul.Location = New System.Drawing.Point(172, 43)
        Me.Label_Yul.Name = "Label_Yul"
        Me.Label_Yul.Size = New System.Drawing.Size(47, 13)
        Me.Label_Yul.TabIndex = 8
        Me.Label_Yul.Text = "Top Lat."
        '
        'Label_Xul
        '
        Me.Label_Xul.AutoSize = True
        Me.Label_Xul.Location = New System.Drawing.Point(5, 43)
        Me.Label_Xul.Name = "Label_Xul"
        Me.Label_Xul.Size = New System.Drawing.Size(49, 13)
        Me.Label_Xul.TabIndex = 7
        Me.Label_Xul.Text = "Left Lon."
        '
        'TextBox_Xul
        '
        Me.TextBox_Xul.Location = New System.Drawing.Point(58, 40)
        Me.TextBox_Xul.Name = "TextBox_Xul"
        Me.TextBox_Xul.ReadOnly = True
        Me.TextBox_Xul.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Xul.TabIndex = 6
        Me.TextBox_Xul.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Xul, "Left Longitude.")
        '
        'Button_AddMarkers
        '
        Me.Button_AddMarkers.Location = New System.Drawing.Point(6, 17)
        Me.Button_AddMarkers.Name = "Button_AddMarkers"
        Me.Button_AddMarkers.Size = New System.Drawing.Size(64, 20)
        Me.Button_AddMarkers.TabIndex = 2
        Me.Button_AddMarkers.Text = "Load"
        Me.ToolTip1.SetToolTip(Me.Button_AddMarkers, "Load Markers.")
        Me.Button_AddMarkers.UseVisualStyleBackColor = True
        '
        'GroupBox_Tiles
        '
        Me.GroupBox_Tiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Tiles.Controls.Add(Me.Button_CancelCreateTiles)
        Me.GroupBox_Tiles.Controls.Add(Me.CheckBox_Overwrite)
        Me.GroupBox_Tiles.Controls.Add(Me.Button_CreateTiles)
        Me.GroupBox_Tiles.Enabled = False
        Me.GroupBox_Tiles.Location = New System.Drawing.Point(3, 436)
        Me.GroupBox_Tiles.Name = "GroupBox_Tiles"
        Me.GroupBox_Tiles.Size = New System.Drawing.Size(340, 46)
        Me.GroupBox_Tiles.TabIndex = 4
        Me.GroupBox_Tiles.TabStop = False
        Me.GroupBox_Tiles.Text = "5 - Create Route Tiles"
        '
        'Button_CancelCreateTiles
        '
        Me.Button_CancelCreateTiles.Enabled = False
        Me.Button_CancelCreateTiles.Location = New System.Drawing.Point(96, 22)
        Me.Button_CancelCreateTiles.Name = "Button_CancelCreateTiles"
        Me.Button_CancelCreateTiles.Size = New System.Drawing.Size(64, 20)
        Me.Button_CancelCreateTiles.TabIndex = 8
        Me.Button_CancelCreateTiles.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.Button_CancelCreateTiles, "Cancel Tile Creation.")
        Me.Button_CancelCreateTiles.UseVisualStyleBackColor = True
        '
        'CheckBox_Overwrite
        '
        Me.CheckBox_Overwrite.AutoSize = True
        Me.CheckBox_Overwrite.Location = New System.Drawing.Point(231, 22)
        Me.CheckBox_Overwrite.Name = "CheckBox_Overwrite"
        Me.CheckBox_Overwrite.Size = New System.Drawing.Size(96, 17)
        Me.CheckBox_Overwrite.TabIndex = 22
        Me.CheckBox_Overwrite.TabStop = False
        Me.CheckBox_Overwrite.Text = "Overwrite Tiles"
        Me.ToolTip1.SetToolTip(Me.CheckBox_Overwrite, "Check this box to overwrite" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "existing Tiles.")
        Me.CheckBox_Overwrite.UseVisualStyleBackColor = True
        '
        'Button_CreateTiles
        '
        Me.Button_CreateTiles.Location = New System.Drawing.Point(6, 19)
        Me.Button_CreateTiles.Name = "Button_CreateTiles"
        Me.Button_CreateTiles.Size = New System.Drawing.Size(64, 20)
        Me.Button_CreateTiles.TabIndex = 7
        Me.Button_CreateTiles.Text = "Create"
        Me.ToolTip1.SetToolTip(Me.Button_CreateTiles, "Create Tiles based on Markers, DEM, and Range shown.")
        Me.Button_CreateTiles.UseVisualStyleBackColor = True
        '
        'NumericUpDown_Range
        '
        Me.NumericUpDown_Range.Location = New System.Drawing.Point(103, 19)
        Me.NumericUpDown_Range.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown_Range.Name = "NumericUpDown_Range"
        Me.NumericUpDown_Range.ReadOnly = True
        Me.NumericUpDown_Range.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDown_Range.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.NumericUpDown_Range, "Number of Tiles to create  beyond" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tiles with markers.")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(173, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Start-Lat."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Start-Lon."
        '
        'TextBox_StartLat
        '
        Me.TextBox_StartLat.Location = New System.Drawing.Point(226, 14)
        Me.TextBox_StartLat.Name = "TextBox_StartLat"
        Me.TextBox_StartLat.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_StartLat.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TextBox_StartLat, "Rail Simulator Route Start Latitude.")
        '
        'TextBox_StartLon
        '
        Me.TextBox_StartLon.Location = New System.Drawing.Point(59, 14)
        Me.TextBox_StartLon.Name = "TextBox_StartLon"
        Me.TextBox_StartLon.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_StartLon.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.TextBox_StartLon, "Rail Simulator Route Start Longitude.")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(181, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Total Tiles"
        '
        'TextBox_TotalTiles
        '
        Me.TextBox_TotalTiles.Location = New System.Drawing.Point(259, 18)
        Me.TextBox_TotalTiles.Name = "TextBox_TotalTiles"
        Me.TextBox_TotalTiles.ReadOnly = True
        Me.TextBox_TotalTiles.Size = New System.Drawing.Size(68, 20)
        Me.TextBox_TotalTiles.TabIndex = 5
        Me.TextBox_TotalTiles.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_TotalTiles, "Total Tiles.")
        '
        'Label_Range
        '
        Me.Label_Range.AutoSize = True
        Me.Label_Range.Location = New System.Drawing.Point(31, 21)
        Me.Label_Range.Name = "Label_Range"
        Me.Label_Range.Size = New System.Drawing.Size(66, 13)
        Me.Label_Range.TabIndex = 2
        Me.Label_Range.Text = "Range (tiles)"
        '
        'TextBox_Ylr_bound
        '
        Me.TextBox_Ylr_bound.Location = New System.Drawing.Point(225, 72)
        Me.TextBox_Ylr_bound.Name = "TextBox_Ylr_bound"
        Me.TextBox_Ylr_bound.ReadOnly = True
        Me.TextBox_Ylr_bound.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Ylr_bound.TabIndex = 11
        Me.TextBox_Ylr_bound.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Ylr_bound, "Padded Bottom Latitude.")
        '
        'TextBox_Xlr_bound
        '
        Me.TextBox_Xlr_bound.Location = New System.Drawing.Point(58, 72)
        Me.TextBox_Xlr_bound.Name = "TextBox_Xlr_bound"
        Me.TextBox_Xlr_bound.ReadOnly = True
        Me.TextBox_Xlr_bound.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Xlr_bound.TabIndex = 10
        Me.TextBox_Xlr_bound.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Xlr_bound, "Padded Right Longitude.")
        '
        'TextBox_Yul_bound
        '
        Me.TextBox_Yul_bound.Location = New System.Drawing.Point(225, 46)
        Me.TextBox_Yul_bound.Name = "TextBox_Yul_bound"
        Me.TextBox_Yul_bound.ReadOnly = True
        Me.TextBox_Yul_bound.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Yul_bound.TabIndex = 9
        Me.TextBox_Yul_bound.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Yul_bound, "Padded Top Latitude.")
        '
        'TextBox_Xul_bound
        '
        Me.TextBox_Xul_bound.Location = New System.Drawing.Point(58, 46)
        Me.TextBox_Xul_bound.Name = "TextBox_Xul_bound"
        Me.TextBox_Xul_bound.ReadOnly = True
        Me.TextBox_Xul_bound.Size = New System.Drawing.Size(102, 20)
        Me.TextBox_Xul_bound.TabIndex = 6
        Me.TextBox_Xul_bound.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Xul_bound, "Padded Left Longitude.")
        '
        'GroupBox_Bounds
        '
        Me.GroupBox_Bounds.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Bounds.Controls.Add(Me.Label6)
        Me.GroupBox_Bounds.Controls.Add(Me.Label7)
        Me.GroupBox_Bounds.Controls.Add(Me.NumericUpDown_Range)
        Me.GroupBox_Bounds.Controls.Add(Me.Label8)
        Me.GroupBox_Bounds.Controls.Add(Me.TextBox_TotalTiles)
        Me.GroupBox_Bounds.Controls.Add(Me.Label9)
        Me.GroupBox_Bounds.Controls.Add(Me.Label1)
        Me.GroupBox_Bounds.Controls.Add(Me.TextBox_Ylr_bound)
        Me.GroupBox_Bounds.Controls.Add(Me.Label_Range)
        Me.GroupBox_Bounds.Controls.Add(Me.TextBox_Xlr_bound)
        Me.GroupBox_Bounds.Controls.Add(Me.TextBox_Yul_bound)
        Me.GroupBox_Bounds.Controls.Add(Me.TextBox_Xul_bound)
        Me.GroupBox_Bounds.Enabled = False
        Me.GroupBox_Bounds.Location = New System.Drawing.Point(3, 201)
        Me.GroupBox_Bounds.Name = "GroupBox_Bounds"
        Me.GroupBox_Bounds.Size = New System.Drawing.Size(340, 99)
        Me.GroupBox_Bounds.TabIndex = 20
        Me.GroupBox_Bounds.TabStop = False
        Me.GroupBox_Bounds.Text = "3 - Suggested DEM Bounds"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(174, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Bot. Lat."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Rgt. Lon."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(173, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Top Lat."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(49, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Left Lon."
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.SettingsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(345, 24)
        Me.MenuStrip1.TabIndex = 21
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        Me.HelpToolStripMenuItem.ToolTipText = "Show Help."
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableLogToolStripMenuItem, Me.DisableLogToolStripMenuItem, Me.CompressTilesToolStripMenuItem, Me.DontCompressTilesToolStripMenuItem, Me.RegisterReDemToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'EnableLogToolStripMenuItem
        '
        Me.EnableLogToolStripMenuItem.Name = "EnableLogToolStripMenuItem"
        Me.EnableLogToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.EnableLogToolStripMenuItem.Text = "Enable Log"
        '
        'DisableLogToolStripMenuItem
        '
        Me.DisableLogToolStripMenuItem.Name = "DisableLogToolStripMenuItem"
        Me.DisableLogToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.DisableLogToolStripMenuItem.Text = "Disable Log"
        '
        'CompressTilesToolStripMenuItem
        '
        Me.CompressTilesToolStripMenuItem.Name = "CompressTilesToolStripMenuItem"
        Me.CompressTilesToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.CompressTilesToolStripMenuItem.Text = "Compress Tiles"
        '
        'DontCompressTilesToolStripMenuItem
        '
        Me.DontCompressTilesToolStripMenuItem.Name = "DontCompressTilesToolStripMenuItem"
        Me.DontCompressTilesToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.DontCompressTilesToolStripMenuItem.Text = "Don't Compress Tiles"
        '
        'RegisterReDemToolStripMenuItem
        '
        Me.RegisterReDemToolStripMenuItem.Name = "RegisterReDemToolStripMenuItem"
        Me.RegisterReDemToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.RegisterReDemToolStripMenuItem.Text = "Register ReDem"
        '
        'GroupBox_Start
        '
        Me.GroupBox_Start.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Start.Controls.Add(Me.TextBox_StartLat)
        Me.GroupBox_Start.Controls.Add(Me.TextBox_StartLon)
        Me.GroupBox_Start.Controls.Add(Me.Label5)
        Me.GroupBox_Start.Controls.Add(Me.Label4)
        Me.GroupBox_Start.Location = New System.Drawing.Point(2, 27)
        Me.GroupBox_Start.Name = "GroupBox_Start"
        Me.GroupBox_Start.Size = New System.Drawing.Size(341, 40)
        Me.GroupBox_Start.TabIndex = 25
        Me.GroupBox_Start.TabStop = False
        Me.GroupBox_Start.Text = "1 - Route Start"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(345, 481)
        Me.Controls.Add(Me.GroupBox_Start)
        Me.Controls.Add(Me.GroupBox_Bounds)
        Me.Controls.Add(Me.GroupBox_Tiles)
        Me.Controls.Add(Me.GroupBox_Markers)
        Me.Controls.Add(Me.GroupBox_Dem)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximumSize = New System.Drawing.Size(353, 510)
        Me.MinimumSize = New System.Drawing.Size(353, 510)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "ReDem 1.0"
        Me.GroupBox_Dem.ResumeLayout(False)
        Me.GroupBox_Dem.PerformLayout()
        Me.GroupBox_Markers.ResumeLayout(False)
        Me.GroupBox_Markers.PerformLayout()
        Me.GroupBox_Tiles.ResumeLayout(False)
        Me.GroupBox_Tiles.PerformLayout()
        CType(Me.NumericUpDown_Range, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Bounds.ResumeLayout(False)
        Me.GroupBox_Bounds.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox_Start.ResumeLayout(False)
        Me.GroupBox_Start.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox_Dem As System.Windows.Forms.GroupBox
    Friend WithEvents Button_LoadDem As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Markers As System.Windows.Forms.GroupBox
    Friend WithEvents Button_AddMarkers As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Tiles As System.Windows.Forms.GroupBox
    Friend WithEvents Button_CreateTiles As System.Windows.Forms.Button
    Friend WithEvents Label_Range As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TextBox_Xlr As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Yul As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Xul As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Ylr As System.Windows.Forms.TextBox
    Friend WithEvents Button_ClearMarkers As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_TotalTiles As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_TotalMarkers As System.Windows.Forms.TextBox
    Friend WithEvents Label_Ylr As System.Windows.Forms.Label
    Friend WithEvents Label_Xlr As System.Windows.Forms.Label
    Friend WithEvents Label_Yul As System.Windows.Forms.Label
    Friend WithEvents Label_Xul As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox_StartLat As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_StartLon As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Bounds As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_Ylr_bound As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Xlr_bound As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Yul_bound As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Xul_bound As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Dem_ul_Lat As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Dem_ul_Lon As System.Windows.Forms.TextBox
    Friend WithEvents Button_ClearDem As System.Windows.Forms.Button
    Friend WithEvents TextBox_Dem_br_Lat As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Dem_br_Lon As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumericUpDown_Range As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_Overwrite As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox_Start As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox_MarkerName As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox_DEMFile As System.Windows.Forms.TextBox
    Friend WithEvents Button_CancelCreateTiles As System.Windows.Forms.Button
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompressTilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DontCompressTilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterReDemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
