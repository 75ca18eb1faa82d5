<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_OPTable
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
        Me.components = New System.ComponentModel.Container()
        Me.DGV_SelectedObjects = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.COMB_OPtype = New System.Windows.Forms.ComboBox()
        Me.TTMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMDPIC_SelectOPMODULE = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_SelectOPALL = New System.Windows.Forms.PictureBox()
        Me.CMDPIC_ZoomToObject = New System.Windows.Forms.PictureBox()
        Me.DGV_SelectedObjects_FILTER = New System.Windows.Forms.DataGridView()
        CType(Me.DGV_SelectedObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.CMDPIC_SelectOPMODULE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_SelectOPALL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMDPIC_ZoomToObject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_SelectedObjects_FILTER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.DGV_SelectedObjects.Location = New System.Drawing.Point(2, 26)
        Me.DGV_SelectedObjects.Name = "DGV_SelectedObjects"
        Me.DGV_SelectedObjects.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_SelectedObjects.Size = New System.Drawing.Size(677, 382)
        Me.DGV_SelectedObjects.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.COMB_OPtype)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(677, 22)
        Me.Panel1.TabIndex = 2
        '
        'COMB_OPtype
        '
        Me.COMB_OPtype.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_OPtype.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_OPtype.FormattingEnabled = True
        Me.COMB_OPtype.Location = New System.Drawing.Point(0, 0)
        Me.COMB_OPtype.Name = "COMB_OPtype"
        Me.COMB_OPtype.Size = New System.Drawing.Size(676, 21)
        Me.COMB_OPtype.TabIndex = 0
        '
        'CMDPIC_SelectOPMODULE
        '
        Me.CMDPIC_SelectOPMODULE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_SelectOPMODULE.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_SelectOPMODULE.ErrorImage = Nothing
        Me.CMDPIC_SelectOPMODULE.Image = Global.TORTERIO.My.Resources.Resources.CircleLetter_M_ISHC_24x24
        Me.CMDPIC_SelectOPMODULE.InitialImage = Global.TORTERIO.My.Resources.Resources.CircleLetter_N_ISHC_24x24
        Me.CMDPIC_SelectOPMODULE.Location = New System.Drawing.Point(681, 26)
        Me.CMDPIC_SelectOPMODULE.Name = "CMDPIC_SelectOPMODULE"
        Me.CMDPIC_SelectOPMODULE.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_SelectOPMODULE.TabIndex = 39
        Me.CMDPIC_SelectOPMODULE.TabStop = False
        Me.TTMain.SetToolTip(Me.CMDPIC_SelectOPMODULE, "Select objects manually with TORTERIO_ObjectProperty data for the selected type.")
        '
        'CMDPIC_SelectOPALL
        '
        Me.CMDPIC_SelectOPALL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_SelectOPALL.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_SelectOPALL.ErrorImage = Nothing
        Me.CMDPIC_SelectOPALL.Image = Global.TORTERIO.My.Resources.Resources.CircleLetter_A_ISHC_24x24
        Me.CMDPIC_SelectOPALL.InitialImage = Global.TORTERIO.My.Resources.Resources.CircleLetter_N_ISHC_24x24
        Me.CMDPIC_SelectOPALL.Location = New System.Drawing.Point(681, 2)
        Me.CMDPIC_SelectOPALL.Name = "CMDPIC_SelectOPALL"
        Me.CMDPIC_SelectOPALL.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_SelectOPALL.TabIndex = 38
        Me.CMDPIC_SelectOPALL.TabStop = False
        Me.TTMain.SetToolTip(Me.CMDPIC_SelectOPALL, "Select all objects with TORTERIO_ObjectProperty data for the selected type.")
        '
        'CMDPIC_ZoomToObject
        '
        Me.CMDPIC_ZoomToObject.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMDPIC_ZoomToObject.BackColor = System.Drawing.SystemColors.Control
        Me.CMDPIC_ZoomToObject.ErrorImage = Nothing
        Me.CMDPIC_ZoomToObject.Image = Global.TORTERIO.My.Resources.Resources.OP_Search_24x24
        Me.CMDPIC_ZoomToObject.InitialImage = Global.TORTERIO.My.Resources.Resources.CircleLetter_N_ISHC_24x24
        Me.CMDPIC_ZoomToObject.Location = New System.Drawing.Point(681, 408)
        Me.CMDPIC_ZoomToObject.Name = "CMDPIC_ZoomToObject"
        Me.CMDPIC_ZoomToObject.Size = New System.Drawing.Size(24, 24)
        Me.CMDPIC_ZoomToObject.TabIndex = 40
        Me.CMDPIC_ZoomToObject.TabStop = False
        Me.TTMain.SetToolTip(Me.CMDPIC_ZoomToObject, "Set the View (Zoom) so the object is in the center of the view.")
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
        Me.DGV_SelectedObjects_FILTER.Location = New System.Drawing.Point(2, 410)
        Me.DGV_SelectedObjects_FILTER.Name = "DGV_SelectedObjects_FILTER"
        Me.DGV_SelectedObjects_FILTER.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_SelectedObjects_FILTER.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DGV_SelectedObjects_FILTER.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGV_SelectedObjects_FILTER.Size = New System.Drawing.Size(677, 22)
        Me.DGV_SelectedObjects_FILTER.TabIndex = 41
        '
        'F_OPTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 434)
        Me.Controls.Add(Me.DGV_SelectedObjects_FILTER)
        Me.Controls.Add(Me.CMDPIC_ZoomToObject)
        Me.Controls.Add(Me.CMDPIC_SelectOPMODULE)
        Me.Controls.Add(Me.CMDPIC_SelectOPALL)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DGV_SelectedObjects)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "F_OPTable"
        Me.ShowInTaskbar = False
        Me.Text = "TORTERIO ObjectProperties Table"
        CType(Me.DGV_SelectedObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.CMDPIC_SelectOPMODULE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_SelectOPALL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMDPIC_ZoomToObject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_SelectedObjects_FILTER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGV_SelectedObjects As Windows.Forms.DataGridView
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents COMB_OPtype As Windows.Forms.ComboBox
    Friend WithEvents CMDPIC_SelectOPALL As Windows.Forms.PictureBox
    Friend WithEvents CMDPIC_SelectOPMODULE As Windows.Forms.PictureBox
    Friend WithEvents TTMain As Windows.Forms.ToolTip
    Friend WithEvents CMDPIC_ZoomToObject As Windows.Forms.PictureBox
    Friend WithEvents DGV_SelectedObjects_FILTER As Windows.Forms.DataGridView
End Class
