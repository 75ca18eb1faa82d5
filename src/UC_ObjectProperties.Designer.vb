<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_ObjectProperties
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UC_ObjectProperties))
        Me.PAN_OPPropertyGrids = New System.Windows.Forms.Panel()
        Me.PAN_OPPropertyGridGrid = New System.Windows.Forms.Panel()
        Me.CMDPIC_SelectSimilar = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_RefreshGridView = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_ResetFilter = New System.Windows.Forms.PictureBox()
        Me.DGV_SelectedObjects_FILTER = New System.Windows.Forms.DataGridView()
        Me.DGV_SelectedObjects = New System.Windows.Forms.DataGridView()
        Me.CMDPIC_ZoomToObject = New System.Windows.Forms.PictureBox()
        Me.SPLIT_OPDetails = New System.Windows.Forms.Splitter()
        Me.PAN_OPPropertyGridDetail = New System.Windows.Forms.Panel()
        Me.PG_OPitem = New System.Windows.Forms.PropertyGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.COMB_OPtype = New System.Windows.Forms.ComboBox()
        Me.L_DrawFuncsMain = New System.Windows.Forms.Label()
        Me.PAN_DistTop = New System.Windows.Forms.Panel()
        Me.PAN_Buttons = New System.Windows.Forms.Panel()
        Me.CMDPIC_DeleteFromGeomObject = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_SaveToGeomObject = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_NewObject = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef12 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef11 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef10 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef09 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef08 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef07 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef06 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef05 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef04 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef03 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef02 = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_UserDef01 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TT_Main = New System.Windows.Forms.ToolTip(Me.components)
        Me.TXT_OPLabelRot90 = New System.Windows.Forms.TextBox()
        Me.TXT_OPLabelScalefactor = New System.Windows.Forms.TextBox()
        Me.TXT_OPLabelLayerName = New System.Windows.Forms.TextBox()
        Me.COMB_OPLabelBlockName = New System.Windows.Forms.ComboBox()
        Me.CMDPIC_InsertLabelBlock = New System.Windows.Forms.PictureBox()
        Me.PIC_LabelDetailShowHide = New System.Windows.Forms.PictureBox()
        Me.PAN_LabelDetails = New System.Windows.Forms.Panel()
        Me.LAB_LabelDetails = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.PAN_OPPropertyGrids.SuspendLayout()
        Me.PAN_OPPropertyGridGrid.SuspendLayout()
        CType(Me.CMDPIC_SelectSimilar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_RefreshGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_ResetFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_SelectedObjects_FILTER, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_SelectedObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_ZoomToObject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_OPPropertyGridDetail.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PAN_Buttons.SuspendLayout()
        CType(Me.CMDPIC_DeleteFromGeomObject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_SaveToGeomObject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_NewObject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef09, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef08, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef07, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_UserDef01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.CMDPIC_InsertLabelBlock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_LabelDetailShowHide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_LabelDetails.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'PAN_OPPropertyGrids
        '
        Me.PAN_OPPropertyGrids.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PAN_OPPropertyGrids.Controls.Add(Me.PAN_OPPropertyGridGrid)
        Me.PAN_OPPropertyGrids.Controls.Add(Me.SPLIT_OPDetails)
        Me.PAN_OPPropertyGrids.Controls.Add(Me.PAN_OPPropertyGridDetail)
        Me.PAN_OPPropertyGrids.Location = New System.Drawing.Point(2, 25)
        Me.PAN_OPPropertyGrids.Name = "PAN_OPPropertyGrids"
        Me.PAN_OPPropertyGrids.Size = New System.Drawing.Size(887, 411)
        Me.PAN_OPPropertyGrids.TabIndex = 0
        '
        'PAN_OPPropertyGridGrid
        '
        Me.PAN_OPPropertyGridGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_OPPropertyGridGrid.Controls.Add(Me.CMDPIC_SelectSimilar)
        Me.PAN_OPPropertyGridGrid.Controls.Add(Me.CMDPIC_RefreshGridView)
        Me.PAN_OPPropertyGridGrid.Controls.Add(Me.CMDPIC_ResetFilter)
        Me.PAN_OPPropertyGridGrid.Controls.Add(Me.DGV_SelectedObjects_FILTER)
        Me.PAN_OPPropertyGridGrid.Controls.Add(Me.DGV_SelectedObjects)
        Me.PAN_OPPropertyGridGrid.Controls.Add(Me.CMDPIC_ZoomToObject)
        Me.PAN_OPPropertyGridGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_OPPropertyGridGrid.Location = New System.Drawing.Point(0, 0)
        Me.PAN_OPPropertyGridGrid.Name = "PAN_OPPropertyGridGrid"
        Me.PAN_OPPropertyGridGrid.Size = New System.Drawing.Size(697, 411)
        Me.PAN_OPPropertyGridGrid.TabIndex = 3
        Me.TT_Main.SetToolTip(Me.PAN_OPPropertyGridGrid, "Zoom to objects selected in the DataGrid.")
        '
        'CMDPIC_SelectSimilar
        '
        Me.CMDPIC_SelectSimilar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_SelectSimilar.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_SelectSimilar.ErrorImage = Nothing
        Me.CMDPIC_SelectSimilar.Image = My.Resources.Resources.OP_SelectSimilar_24x24
        Me.CMDPIC_SelectSimilar.InitialImage = My.Resources.Resources.OP_SelectSimilar_24x24
        Me.CMDPIC_SelectSimilar.Location = New System.Drawing.Point(670, 65)
        Me.CMDPIC_SelectSimilar.Name = "CMDPIC_SelectSimilar"
        Me.CMDPIC_SelectSimilar.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_SelectSimilar.TabIndex = 53
        Me.CMDPIC_SelectSimilar.TabStop = False
        Me.TT_Main.SetToolTip(Me.CMDPIC_SelectSimilar, "Selects objects with equal data to the attributes in the Property Window.")
        '
        'CMDPIC_RefreshGridView
        '
        Me.CMDPIC_RefreshGridView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_RefreshGridView.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_RefreshGridView.ErrorImage = Nothing
        Me.CMDPIC_RefreshGridView.Image = My.Resources.Resources.OP_Refresh_24x24
        Me.CMDPIC_RefreshGridView.InitialImage = My.Resources.Resources.OP_Refresh_24x24
        Me.CMDPIC_RefreshGridView.Location = New System.Drawing.Point(670, 5)
        Me.CMDPIC_RefreshGridView.Name = "CMDPIC_RefreshGridView"
        Me.CMDPIC_RefreshGridView.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_RefreshGridView.TabIndex = 55
        Me.CMDPIC_RefreshGridView.TabStop = False
        Me.TT_Main.SetToolTip(Me.CMDPIC_RefreshGridView, "Refresh DataGrid")
        '
        'CMDPIC_ResetFilter
        '
        Me.CMDPIC_ResetFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_ResetFilter.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_ResetFilter.ErrorImage = Nothing
        Me.CMDPIC_ResetFilter.Image = My.Resources.Resources.OP_ResetFilter_24x24
        Me.CMDPIC_ResetFilter.Location = New System.Drawing.Point(670, 386)
        Me.CMDPIC_ResetFilter.Name = "CMDPIC_ResetFilter"
        Me.CMDPIC_ResetFilter.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_ResetFilter.TabIndex = 54
        Me.CMDPIC_ResetFilter.TabStop = False
        Me.TT_Main.SetToolTip(Me.CMDPIC_ResetFilter, "Reset Filter settings.")
        '
        'DGV_SelectedObjects_FILTER
        '
        Me.DGV_SelectedObjects_FILTER.AllowUserToAddRows = False
        Me.DGV_SelectedObjects_FILTER.AllowUserToDeleteRows = False
        Me.DGV_SelectedObjects_FILTER.AllowUserToResizeColumns = False
        Me.DGV_SelectedObjects_FILTER.AllowUserToResizeRows = False
        Me.DGV_SelectedObjects_FILTER.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_SelectedObjects_FILTER.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SelectedObjects_FILTER.ColumnHeadersVisible = False
        Me.DGV_SelectedObjects_FILTER.Location = New System.Drawing.Point(1, 389)
        Me.DGV_SelectedObjects_FILTER.Name = "DGV_SelectedObjects_FILTER"
        Me.DGV_SelectedObjects_FILTER.RowHeadersWidth = 20
        Me.DGV_SelectedObjects_FILTER.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_SelectedObjects_FILTER.RowTemplate.Height = 19
        Me.DGV_SelectedObjects_FILTER.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DGV_SelectedObjects_FILTER.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGV_SelectedObjects_FILTER.Size = New System.Drawing.Size(668, 19)
        Me.DGV_SelectedObjects_FILTER.TabIndex = 46
        '
        'DGV_SelectedObjects
        '
        Me.DGV_SelectedObjects.AllowUserToAddRows = False
        Me.DGV_SelectedObjects.AllowUserToDeleteRows = False
        Me.DGV_SelectedObjects.AllowUserToResizeRows = False
        Me.DGV_SelectedObjects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_SelectedObjects.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SelectedObjects.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DGV_SelectedObjects.Location = New System.Drawing.Point(1, 1)
        Me.DGV_SelectedObjects.Name = "DGV_SelectedObjects"
        Me.DGV_SelectedObjects.RowHeadersWidth = 20
        Me.DGV_SelectedObjects.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_SelectedObjects.RowTemplate.Height = 19
        Me.DGV_SelectedObjects.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_SelectedObjects.Size = New System.Drawing.Size(668, 387)
        Me.DGV_SelectedObjects.TabIndex = 45
        '
        'CMDPIC_ZoomToObject
        '
        Me.CMDPIC_ZoomToObject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_ZoomToObject.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_ZoomToObject.ErrorImage = Nothing
        Me.CMDPIC_ZoomToObject.Image = My.Resources.Resources.OP_Search_24x24
        Me.CMDPIC_ZoomToObject.InitialImage = My.Resources.Resources.CircleLetter_N_ISHC_24x24
        Me.CMDPIC_ZoomToObject.Location = New System.Drawing.Point(670, 35)
        Me.CMDPIC_ZoomToObject.Name = "CMDPIC_ZoomToObject"
        Me.CMDPIC_ZoomToObject.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_ZoomToObject.TabIndex = 47
        Me.CMDPIC_ZoomToObject.TabStop = False
        Me.TT_Main.SetToolTip(Me.CMDPIC_ZoomToObject, "Zoom to Object(s) selected/marked")
        '
        'SPLIT_OPDetails
        '
        Me.SPLIT_OPDetails.Dock = System.Windows.Forms.DockStyle.Right
        Me.SPLIT_OPDetails.Location = New System.Drawing.Point(697, 0)
        Me.SPLIT_OPDetails.Name = "SPLIT_OPDetails"
        Me.SPLIT_OPDetails.Size = New System.Drawing.Size(4, 411)
        Me.SPLIT_OPDetails.TabIndex = 2
        Me.SPLIT_OPDetails.TabStop = False
        '
        'PAN_OPPropertyGridDetail
        '
        Me.PAN_OPPropertyGridDetail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_OPPropertyGridDetail.Controls.Add(Me.PG_OPitem)
        Me.PAN_OPPropertyGridDetail.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_OPPropertyGridDetail.Location = New System.Drawing.Point(701, 0)
        Me.PAN_OPPropertyGridDetail.Name = "PAN_OPPropertyGridDetail"
        Me.PAN_OPPropertyGridDetail.Size = New System.Drawing.Size(186, 411)
        Me.PAN_OPPropertyGridDetail.TabIndex = 1
        '
        'PG_OPitem
        '
        Me.PG_OPitem.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.PG_OPitem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PG_OPitem.Location = New System.Drawing.Point(0, 0)
        Me.PG_OPitem.Name = "PG_OPitem"
        Me.PG_OPitem.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PG_OPitem.Size = New System.Drawing.Size(184, 409)
        Me.PG_OPitem.TabIndex = 0
        Me.PG_OPitem.ToolbarVisible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.COMB_OPtype)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(887, 22)
        Me.Panel1.TabIndex = 1
        '
        'COMB_OPtype
        '
        Me.COMB_OPtype.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_OPtype.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_OPtype.FormattingEnabled = True
        Me.COMB_OPtype.Location = New System.Drawing.Point(0, 0)
        Me.COMB_OPtype.Name = "COMB_OPtype"
        Me.COMB_OPtype.Size = New System.Drawing.Size(886, 21)
        Me.COMB_OPtype.TabIndex = 0
        '
        'L_DrawFuncsMain
        '
        Me.L_DrawFuncsMain.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.L_DrawFuncsMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.L_DrawFuncsMain.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.L_DrawFuncsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DrawFuncsMain.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.L_DrawFuncsMain.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.L_DrawFuncsMain.Location = New System.Drawing.Point(0, 0)
        Me.L_DrawFuncsMain.Margin = New System.Windows.Forms.Padding(0)
        Me.L_DrawFuncsMain.Name = "L_DrawFuncsMain"
        Me.L_DrawFuncsMain.Size = New System.Drawing.Size(917, 18)
        Me.L_DrawFuncsMain.TabIndex = 30
        Me.L_DrawFuncsMain.Text = "TORTERIO Object Properties"
        Me.L_DrawFuncsMain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PAN_DistTop
        '
        Me.PAN_DistTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_DistTop.Location = New System.Drawing.Point(0, 0)
        Me.PAN_DistTop.Margin = New System.Windows.Forms.Padding(0)
        Me.PAN_DistTop.Name = "PAN_DistTop"
        Me.PAN_DistTop.Size = New System.Drawing.Size(919, 3)
        Me.PAN_DistTop.TabIndex = 31
        '
        'PAN_Buttons
        '
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_DeleteFromGeomObject)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_SaveToGeomObject)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_NewObject)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef12)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef11)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef10)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef09)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef08)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef07)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef06)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef05)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef04)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef03)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef02)
        Me.PAN_Buttons.Controls.Add(Me.CMDPIC_UserDef01)
        Me.PAN_Buttons.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_Buttons.Location = New System.Drawing.Point(891, 18)
        Me.PAN_Buttons.Name = "PAN_Buttons"
        Me.PAN_Buttons.Size = New System.Drawing.Size(26, 437)
        Me.PAN_Buttons.TabIndex = 32
        '
        'CMDPIC_DeleteFromGeomObject
        '
        Me.CMDPIC_DeleteFromGeomObject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_DeleteFromGeomObject.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_DeleteFromGeomObject.ErrorImage = Nothing
        Me.CMDPIC_DeleteFromGeomObject.Image = My.Resources.Resources.OP_DeleteFromObject_24x24
        Me.CMDPIC_DeleteFromGeomObject.Location = New System.Drawing.Point(1, 61)
        Me.CMDPIC_DeleteFromGeomObject.Name = "CMDPIC_DeleteFromGeomObject"
        Me.CMDPIC_DeleteFromGeomObject.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_DeleteFromGeomObject.TabIndex = 40
        Me.CMDPIC_DeleteFromGeomObject.TabStop = False
        Me.TT_Main.SetToolTip(Me.CMDPIC_DeleteFromGeomObject, "Remove properties from geometry objects." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Using that butto" & _
                "n gives you the option to delete any " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "object property set from the selected objects.")
        '
        'CMDPIC_SaveToGeomObject
        '
        Me.CMDPIC_SaveToGeomObject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_SaveToGeomObject.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_SaveToGeomObject.ErrorImage = Nothing
        Me.CMDPIC_SaveToGeomObject.Image = My.Resources.Resources.OP_SaveToObject_24x24
        Me.CMDPIC_SaveToGeomObject.Location = New System.Drawing.Point(1, 31)
        Me.CMDPIC_SaveToGeomObject.Name = "CMDPIC_SaveToGeomObject"
        Me.CMDPIC_SaveToGeomObject.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_SaveToGeomObject.TabIndex = 39
        Me.CMDPIC_SaveToGeomObject.TabStop = False
        Me.TT_Main.SetToolTip(Me.CMDPIC_SaveToGeomObject, "Assign property set to geometry object." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This button let's you select ge" & _
                "ometry objects and assign's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the current property set to the object(s).")
        '
        'CMDPIC_NewObject
        '
        Me.CMDPIC_NewObject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_NewObject.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_NewObject.ErrorImage = Nothing
        Me.CMDPIC_NewObject.Image = My.Resources.Resources.CircleLetter_N_ISHC_24x24
        Me.CMDPIC_NewObject.InitialImage = My.Resources.Resources.CircleLetter_N_ISHC_24x24
        Me.CMDPIC_NewObject.Location = New System.Drawing.Point(1, 1)
        Me.CMDPIC_NewObject.Name = "CMDPIC_NewObject"
        Me.CMDPIC_NewObject.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_NewObject.TabIndex = 37
        Me.CMDPIC_NewObject.TabStop = False
        Me.TT_Main.SetToolTip(Me.CMDPIC_NewObject, resources.GetString("CMDPIC_NewObject.ToolTip"))
        '
        'CMDPIC_UserDef12
        '
        Me.CMDPIC_UserDef12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef12.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef12.Enabled = False
        Me.CMDPIC_UserDef12.ErrorImage = Nothing
        Me.CMDPIC_UserDef12.Location = New System.Drawing.Point(1, 81)
        Me.CMDPIC_UserDef12.Name = "CMDPIC_UserDef12"
        Me.CMDPIC_UserDef12.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef12.TabIndex = 52
        Me.CMDPIC_UserDef12.TabStop = False
        '
        'CMDPIC_UserDef11
        '
        Me.CMDPIC_UserDef11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef11.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef11.Enabled = False
        Me.CMDPIC_UserDef11.ErrorImage = Nothing
        Me.CMDPIC_UserDef11.Location = New System.Drawing.Point(1, 111)
        Me.CMDPIC_UserDef11.Name = "CMDPIC_UserDef11"
        Me.CMDPIC_UserDef11.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef11.TabIndex = 51
        Me.CMDPIC_UserDef11.TabStop = False
        '
        'CMDPIC_UserDef10
        '
        Me.CMDPIC_UserDef10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef10.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef10.Enabled = False
        Me.CMDPIC_UserDef10.ErrorImage = Nothing
        Me.CMDPIC_UserDef10.Location = New System.Drawing.Point(1, 141)
        Me.CMDPIC_UserDef10.Name = "CMDPIC_UserDef10"
        Me.CMDPIC_UserDef10.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef10.TabIndex = 50
        Me.CMDPIC_UserDef10.TabStop = False
        '
        'CMDPIC_UserDef09
        '
        Me.CMDPIC_UserDef09.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef09.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef09.Enabled = False
        Me.CMDPIC_UserDef09.ErrorImage = Nothing
        Me.CMDPIC_UserDef09.Location = New System.Drawing.Point(1, 171)
        Me.CMDPIC_UserDef09.Name = "CMDPIC_UserDef09"
        Me.CMDPIC_UserDef09.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef09.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef09.TabIndex = 49
        Me.CMDPIC_UserDef09.TabStop = False
        '
        'CMDPIC_UserDef08
        '
        Me.CMDPIC_UserDef08.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef08.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef08.Enabled = False
        Me.CMDPIC_UserDef08.ErrorImage = Nothing
        Me.CMDPIC_UserDef08.Location = New System.Drawing.Point(1, 201)
        Me.CMDPIC_UserDef08.Name = "CMDPIC_UserDef08"
        Me.CMDPIC_UserDef08.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef08.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef08.TabIndex = 48
        Me.CMDPIC_UserDef08.TabStop = False
        '
        'CMDPIC_UserDef07
        '
        Me.CMDPIC_UserDef07.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef07.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef07.Enabled = False
        Me.CMDPIC_UserDef07.ErrorImage = Nothing
        Me.CMDPIC_UserDef07.Location = New System.Drawing.Point(1, 231)
        Me.CMDPIC_UserDef07.Name = "CMDPIC_UserDef07"
        Me.CMDPIC_UserDef07.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef07.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef07.TabIndex = 47
        Me.CMDPIC_UserDef07.TabStop = False
        '
        'CMDPIC_UserDef06
        '
        Me.CMDPIC_UserDef06.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef06.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef06.Enabled = False
        Me.CMDPIC_UserDef06.ErrorImage = Nothing
        Me.CMDPIC_UserDef06.Location = New System.Drawing.Point(1, 261)
        Me.CMDPIC_UserDef06.Name = "CMDPIC_UserDef06"
        Me.CMDPIC_UserDef06.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef06.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef06.TabIndex = 46
        Me.CMDPIC_UserDef06.TabStop = False
        '
        'CMDPIC_UserDef05
        '
        Me.CMDPIC_UserDef05.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef05.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef05.Enabled = False
        Me.CMDPIC_UserDef05.ErrorImage = Nothing
        Me.CMDPIC_UserDef05.Location = New System.Drawing.Point(1, 291)
        Me.CMDPIC_UserDef05.Name = "CMDPIC_UserDef05"
        Me.CMDPIC_UserDef05.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef05.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef05.TabIndex = 45
        Me.CMDPIC_UserDef05.TabStop = False
        '
        'CMDPIC_UserDef04
        '
        Me.CMDPIC_UserDef04.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef04.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef04.Enabled = False
        Me.CMDPIC_UserDef04.ErrorImage = Nothing
        Me.CMDPIC_UserDef04.Location = New System.Drawing.Point(1, 321)
        Me.CMDPIC_UserDef04.Name = "CMDPIC_UserDef04"
        Me.CMDPIC_UserDef04.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef04.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef04.TabIndex = 44
        Me.CMDPIC_UserDef04.TabStop = False
        '
        'CMDPIC_UserDef03
        '
        Me.CMDPIC_UserDef03.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef03.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef03.Enabled = False
        Me.CMDPIC_UserDef03.ErrorImage = Nothing
        Me.CMDPIC_UserDef03.Location = New System.Drawing.Point(1, 351)
        Me.CMDPIC_UserDef03.Name = "CMDPIC_UserDef03"
        Me.CMDPIC_UserDef03.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef03.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef03.TabIndex = 43
        Me.CMDPIC_UserDef03.TabStop = False
        '
        'CMDPIC_UserDef02
        '
        Me.CMDPIC_UserDef02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef02.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef02.Enabled = False
        Me.CMDPIC_UserDef02.ErrorImage = Nothing
        Me.CMDPIC_UserDef02.Location = New System.Drawing.Point(1, 381)
        Me.CMDPIC_UserDef02.Name = "CMDPIC_UserDef02"
        Me.CMDPIC_UserDef02.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef02.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef02.TabIndex = 42
        Me.CMDPIC_UserDef02.TabStop = False
        '
        'CMDPIC_UserDef01
        '
        Me.CMDPIC_UserDef01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_UserDef01.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_UserDef01.Enabled = False
        Me.CMDPIC_UserDef01.ErrorImage = Nothing
        Me.CMDPIC_UserDef01.Location = New System.Drawing.Point(1, 411)
        Me.CMDPIC_UserDef01.Name = "CMDPIC_UserDef01"
        Me.CMDPIC_UserDef01.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_UserDef01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CMDPIC_UserDef01.TabIndex = 41
        Me.CMDPIC_UserDef01.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.PAN_Buttons)
        Me.Panel2.Controls.Add(Me.L_DrawFuncsMain)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(919, 457)
        Me.Panel2.TabIndex = 33
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.PAN_OPPropertyGrids)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 18)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(891, 437)
        Me.Panel3.TabIndex = 33
        '
        'TXT_OPLabelRot90
        '
        Me.TXT_OPLabelRot90.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_OPLabelRot90.Location = New System.Drawing.Point(66, 92)
        Me.TXT_OPLabelRot90.Name = "TXT_OPLabelRot90"
        Me.TXT_OPLabelRot90.Size = New System.Drawing.Size(65, 20)
        Me.TXT_OPLabelRot90.TabIndex = 18
        Me.TXT_OPLabelRot90.Text = "0,0"
        Me.TXT_OPLabelRot90.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TT_Main.SetToolTip(Me.TXT_OPLabelRot90, "Rotation of Labelblock." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(based on 360° for full circle, 0° = right/east)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If the object is aligned to any other object, then this angle" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "will be added.")
        '
        'TXT_OPLabelScalefactor
        '
        Me.TXT_OPLabelScalefactor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_OPLabelScalefactor.Location = New System.Drawing.Point(66, 68)
        Me.TXT_OPLabelScalefactor.Name = "TXT_OPLabelScalefactor"
        Me.TXT_OPLabelScalefactor.Size = New System.Drawing.Size(65, 20)
        Me.TXT_OPLabelScalefactor.TabIndex = 16
        Me.TXT_OPLabelScalefactor.Text = "1,0"
        Me.TXT_OPLabelScalefactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TT_Main.SetToolTip(Me.TXT_OPLabelScalefactor, "Scale-Factor for the Labelblock." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(this value has to be > 0.0)")
        '
        'TXT_OPLabelLayerName
        '
        Me.TXT_OPLabelLayerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_OPLabelLayerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_OPLabelLayerName.Location = New System.Drawing.Point(66, 44)
        Me.TXT_OPLabelLayerName.Name = "TXT_OPLabelLayerName"
        Me.TXT_OPLabelLayerName.Size = New System.Drawing.Size(849, 20)
        Me.TXT_OPLabelLayerName.TabIndex = 14
        Me.TT_Main.SetToolTip(Me.TXT_OPLabelLayerName, "Layer to be used for Label-Block." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If the layer does not exist then it will be created.")
        '
        'COMB_OPLabelBlockName
        '
        Me.COMB_OPLabelBlockName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_OPLabelBlockName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_OPLabelBlockName.FormattingEnabled = True
        Me.COMB_OPLabelBlockName.Location = New System.Drawing.Point(0, 0)
        Me.COMB_OPLabelBlockName.Name = "COMB_OPLabelBlockName"
        Me.COMB_OPLabelBlockName.Size = New System.Drawing.Size(821, 21)
        Me.COMB_OPLabelBlockName.TabIndex = 0
        Me.TT_Main.SetToolTip(Me.COMB_OPLabelBlockName, resources.GetString("COMB_OPLabelBlockName.ToolTip"))
        '
        'CMDPIC_InsertLabelBlock
        '
        Me.CMDPIC_InsertLabelBlock.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_InsertLabelBlock.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_InsertLabelBlock.ErrorImage = Nothing
        Me.CMDPIC_InsertLabelBlock.Image = My.Resources.Resources.OP_InsertLabelBlock_24x24
        Me.CMDPIC_InsertLabelBlock.Location = New System.Drawing.Point(891, 0)
        Me.CMDPIC_InsertLabelBlock.Name = "CMDPIC_InsertLabelBlock"
        Me.CMDPIC_InsertLabelBlock.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_InsertLabelBlock.TabIndex = 54
        Me.CMDPIC_InsertLabelBlock.TabStop = False
        Me.TT_Main.SetToolTip(Me.CMDPIC_InsertLabelBlock, "Insert a label block for an object." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This func" & _
                "tion inserts a label-block for the object and" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "fills the attributes in the block with the data from" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ObjectP" & _
                "roperties.")
        '
        'PIC_LabelDetailShowHide
        '
        Me.PIC_LabelDetailShowHide.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PIC_LabelDetailShowHide.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.PIC_LabelDetailShowHide.ErrorImage = Nothing
        Me.PIC_LabelDetailShowHide.Image = My.Resources.Resources.CircleArrowDown_ISHC_16x16
        Me.PIC_LabelDetailShowHide.Location = New System.Drawing.Point(901, 25)
        Me.PIC_LabelDetailShowHide.Name = "PIC_LabelDetailShowHide"
        Me.PIC_LabelDetailShowHide.Size = New System.Drawing.Size(16, 16)
        Me.PIC_LabelDetailShowHide.TabIndex = 39
        Me.PIC_LabelDetailShowHide.TabStop = False
        Me.TT_Main.SetToolTip(Me.PIC_LabelDetailShowHide, "Show/Hide Label Settings.")
        '
        'PAN_LabelDetails
        '
        Me.PAN_LabelDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_LabelDetails.Controls.Add(Me.CMDPIC_InsertLabelBlock)
        Me.PAN_LabelDetails.Controls.Add(Me.PIC_LabelDetailShowHide)
        Me.PAN_LabelDetails.Controls.Add(Me.LAB_LabelDetails)
        Me.PAN_LabelDetails.Controls.Add(Me.TXT_OPLabelRot90)
        Me.PAN_LabelDetails.Controls.Add(Me.TXT_OPLabelScalefactor)
        Me.PAN_LabelDetails.Controls.Add(Me.TXT_OPLabelLayerName)
        Me.PAN_LabelDetails.Controls.Add(Me.Panel5)
        Me.PAN_LabelDetails.Controls.Add(Me.Label1)
        Me.PAN_LabelDetails.Controls.Add(Me.Label4)
        Me.PAN_LabelDetails.Controls.Add(Me.Label3)
        Me.PAN_LabelDetails.Controls.Add(Me.Label2)
        Me.PAN_LabelDetails.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_LabelDetails.Location = New System.Drawing.Point(0, 461)
        Me.PAN_LabelDetails.Name = "PAN_LabelDetails"
        Me.PAN_LabelDetails.Size = New System.Drawing.Size(919, 118)
        Me.PAN_LabelDetails.TabIndex = 34
        '
        'LAB_LabelDetails
        '
        Me.LAB_LabelDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LAB_LabelDetails.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LAB_LabelDetails.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LAB_LabelDetails.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_LabelDetails.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LAB_LabelDetails.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_LabelDetails.Location = New System.Drawing.Point(0, 24)
        Me.LAB_LabelDetails.Margin = New System.Windows.Forms.Padding(0)
        Me.LAB_LabelDetails.Name = "LAB_LabelDetails"
        Me.LAB_LabelDetails.Size = New System.Drawing.Size(918, 18)
        Me.LAB_LabelDetails.TabIndex = 31
        Me.LAB_LabelDetails.Text = "Label/Annotation Details:"
        Me.LAB_LabelDetails.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.COMB_OPLabelBlockName)
        Me.Panel5.Location = New System.Drawing.Point(66, 2)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(822, 21)
        Me.Panel5.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 18)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Label-Block:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 18)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Rotation:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(-1, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 18)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Scalefactor:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 18)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Layername:"
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 460)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(919, 1)
        Me.Panel6.TabIndex = 35
        '
        'UC_ObjectProperties
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.PAN_LabelDetails)
        Me.Controls.Add(Me.PAN_DistTop)
        Me.Name = "UC_ObjectProperties"
        Me.Size = New System.Drawing.Size(919, 579)
        Me.PAN_OPPropertyGrids.ResumeLayout(False)
        Me.PAN_OPPropertyGridGrid.ResumeLayout(False)
        CType(Me.CMDPIC_SelectSimilar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_RefreshGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_ResetFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_SelectedObjects_FILTER, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_SelectedObjects, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_ZoomToObject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_OPPropertyGridDetail.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PAN_Buttons.ResumeLayout(False)
        CType(Me.CMDPIC_DeleteFromGeomObject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_SaveToGeomObject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_NewObject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef09, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef08, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef07, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_UserDef01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.CMDPIC_InsertLabelBlock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_LabelDetailShowHide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_LabelDetails.ResumeLayout(False)
        Me.PAN_LabelDetails.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PAN_OPPropertyGrids As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents COMB_OPtype As System.Windows.Forms.ComboBox
    Friend WithEvents L_DrawFuncsMain As System.Windows.Forms.Label
    Friend WithEvents PAN_DistTop As System.Windows.Forms.Panel
    Friend WithEvents PAN_Buttons As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CMDPIC_NewObject As System.Windows.Forms.PictureBox
    Friend WithEvents PG_OPitem As System.Windows.Forms.PropertyGrid
    Friend WithEvents CMDPIC_DeleteFromGeomObject As System.Windows.Forms.PictureBox
    Friend WithEvents TT_Main As System.Windows.Forms.ToolTip
    Friend WithEvents CMDPIC_SaveToGeomObject As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef12 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef11 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef10 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef09 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef08 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef07 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef06 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef05 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef04 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef03 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef02 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_UserDef01 As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_InsertLabelBlock As System.Windows.Forms.PictureBox
    Friend WithEvents PAN_LabelDetails As System.Windows.Forms.Panel
    Friend WithEvents PIC_LabelDetailShowHide As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_LabelDetails As System.Windows.Forms.Label
    Friend WithEvents TXT_OPLabelRot90 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_OPLabelScalefactor As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_OPLabelLayerName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents COMB_OPLabelBlockName As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents PAN_OPPropertyGridGrid As System.Windows.Forms.Panel
    Friend WithEvents SPLIT_OPDetails As System.Windows.Forms.Splitter
    Friend WithEvents PAN_OPPropertyGridDetail As System.Windows.Forms.Panel
    Friend WithEvents DGV_SelectedObjects_FILTER As System.Windows.Forms.DataGridView
    Friend WithEvents DGV_SelectedObjects As System.Windows.Forms.DataGridView
    Friend WithEvents CMDPIC_ZoomToObject As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_ResetFilter As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_RefreshGridView As System.Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_SelectSimilar As System.Windows.Forms.PictureBox

End Class
